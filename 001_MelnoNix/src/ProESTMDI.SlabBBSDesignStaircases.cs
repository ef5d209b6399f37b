/*
 * Menu handlers on the main form turn the building data set into reports and drawings: bar bending
 * schedules for slab panels and staircases, beam and slab design output, and AutoCAD 2D staircase
 * detailing. Each handler picks rows from ME.dsbuildingDBase by the current floor, by the slab or
 * panel held in LevelManager, or across every floor, and hands them one at a time to AutoCADUtil.
 * The HTML reports keep a fixed order: HTMLUtil opens a file under a title, AutoCADUtil writes
 * into it row by row, schedules then end their table and body, the file is closed, and the user
 * may open BBSFilesFolderPath plus the title plus ".html". The drawing handlers start AutoCAD and
 * switch it to the top view before any staircase is drawn. Most handlers log errors through
 * ErrorSystem.TraceService, some drop them in an empty catch, and the staircase schedule lets them
 * propagate.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.IO;
using System.Data;

using System.Collections;
using System.Reflection;

using TerrainLib;

namespace MelnoNix
{
	public partial class ProESTMDI : System.Windows.Forms.Form
	{
        #region  MelnoNix BBS Menu Events (Demand Driven BOQ or BBS)

        /// <summary>
        /// Writes the bar bending schedule of the one slab panel selected in the panel grid. It
        /// runs only when the current grid is dgvSlabPits and has a selection; otherwise it only
        /// warns.
        /// </summary>
        private void tsmBBSSlabsCurrentPanel_Click(object sender, EventArgs e)
        {
            try
            {

                if (LevelManager.dgvCurrent.Name == "dgvSlabPits" && LevelManager.dgvCurrent.SelectedCells.Count != 0)
                {

                    // The panel row is found by floor, slab and panel IDs from LevelManager. If
                    // the filter matches nothing, indexing [0] throws, and the catch below logs
                    // it, so no file is written.
                    BuildingDBase.SlabPitsRow SlabPitRow = (BuildingDBase.SlabPitsRow)ME.dsbuildingDBase.SlabPits.Select("FID=" + Program.CurrentFloor + "AND SID=" + LevelManager.CurSlabID + "AND SPID=" + LevelManager.CurSlabPitID)[0];
                    string Title = "Slab Scheduling";
                    double maxFrameDepth = 0;
                    // For a single panel the frame depth starts from the longer of its two spans,
                    // Lx or Ly.
                    maxFrameDepth = (SlabPitRow.Lx > SlabPitRow.Ly ? SlabPitRow.Lx : SlabPitRow.Ly);
                    // The depth gets a 25% margin and is rounded up to a whole number; with Lx 3.2
                    // and Ly 4.1, 1.25 × 4.1 = 5.125, which gives 6.
                    maxFrameDepth = Math.Ceiling(1.25 * maxFrameDepth);

                    // The file must be open before Draw2DandBBS writes to it, and the same depth
                    // goes to both calls.
                    HTMLUtil.HTMLFileOpenToWrite(Title, HTMLUtil.FCBSType.Slabs, maxFrameDepth);
                    AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.BBS, SlabPitRow, Title, maxFrameDepth);
                    // The table and body are ended before the file is closed; the drawing call
                    // only adds rows.
                    HTMLUtil.HTMLEndTitleWithTableAndBody();
                    HTMLUtil.HTMLFileClose();

                    if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                    {
                        // The path is built from the title passed to HTMLFileOpenToWrite, so the
                        // two must stay the same.
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                    }

                }
                else
                {
                    PEWizard.wMsgBox("Select the Slab Panel to be generated");
                }

            }
            catch (Exception ex)
            {
                // The failure is only logged with the method name and time; the user sees no
                // message.
                string ss = "Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now;
                ErrorSystem.TraceService(ss);
            }
           

        }

        /// <summary>
        /// Writes one schedule holding every panel of the slab selected in the slab grid.
        /// </summary>
        private void tsmBBSSlabsCurrentSlab_Click(object sender, EventArgs e)
        {
            try
            {
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                // The slab grid must be current and have a selection, and the current floor must
                // have at least one slab, before the slab is looked up by LevelManager.CurSlabID.
                if (LevelManager.dgvCurrent.Name == "dgvSlab" && LevelManager.dgvCurrent.SelectedCells.Count != 0)
                {
                    if (fdRow.GetSLABRows().Length != 0)
                    {
                        BuildingDBase.SLABRow slb = ME.dsbuildingDBase.SLAB.FindByID(LevelManager.CurSlabID);
                        string Title = "Slab Scheduling";
                        double maxFrameDepth = 0;

                        // Unlike the single panel case, only each panel's Ly counts toward the
                        // frame depth. With panels of Ly 3.0 and 4.5 the maximum is 4.5, and 1.25
                        // × 4.5 = 5.625 rounds up to 6.
                        foreach (BuildingDBase.SlabPitsRow SlbPit in slb.GetSlabPitsRows())
                        {
                            maxFrameDepth = (maxFrameDepth < SlbPit.Ly ? SlbPit.Ly : maxFrameDepth);
                        }

                        // If the slab has no panels the depth stays 0, and the file is still
                        // written with no panel rows.
                        maxFrameDepth = Math.Ceiling(1.25 * maxFrameDepth);

                        HTMLUtil.HTMLFileOpenToWrite(Title, HTMLUtil.FCBSType.Slabs, maxFrameDepth);

                        // Every panel is drawn into the one open file with the shared depth, in
                        // the order GetSlabPitsRows returns them.
                        foreach (BuildingDBase.SlabPitsRow SlbPit in slb.GetSlabPitsRows())
                        {
                            AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.BBS, SlbPit, Title, maxFrameDepth);
                        }

                        HTMLUtil.HTMLEndTitleWithTableAndBody();
                        HTMLUtil.HTMLFileClose();

                        if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                        {
                            System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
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
                string ss = "Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now;
                ErrorSystem.TraceService(ss);
            }
           

        }

        /// <summary>
        /// Writes one schedule for all panels of the current floor, read straight from the floor's
        /// panel relation rather than slab by slab.
        /// </summary>
        private void tsmBBSSlabsCurrentFloor_Click(object sender, EventArgs e)
        {
            try
            {
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                // A floor with no panel rows gets only a warning and no file.
                if (fdRow.GetSlabPitsRows().Length != 0)
                {
                    string Title = "Slab Scheduling";
                    double maxFrameDepth = 0;

                    // As for one slab, the depth is the largest Ly on the floor, scaled by 1.25
                    // and rounded up.
                    foreach (BuildingDBase.SlabPitsRow SlbPit in fdRow.GetSlabPitsRows())
                    {
                        maxFrameDepth = (maxFrameDepth < SlbPit.Ly ? SlbPit.Ly : maxFrameDepth);
                    }

                    maxFrameDepth = Math.Ceiling(1.25 * maxFrameDepth);

                    HTMLUtil.HTMLFileOpenToWrite(Title, HTMLUtil.FCBSType.Slabs, maxFrameDepth);

                    foreach (BuildingDBase.SlabPitsRow SlbPit in fdRow.GetSlabPitsRows())
                    {
                        AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.BBS, SlbPit, Title, maxFrameDepth);
                    }

                    HTMLUtil.HTMLEndTitleWithTableAndBody();
                    HTMLUtil.HTMLFileClose();

                    if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                    {
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("SlabPanels are not Generated");
                }
            }
            catch (Exception ex)
            {
                string ss = "Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now;
                ErrorSystem.TraceService(ss);
            }
        }

        /// <summary>
        /// Writes one schedule for the panels of every floor except those named "Plinth". If the
        /// floor table is empty, nothing happens and no message is shown.
        /// </summary>
        private void tsmBBSSlabsAllFloors_Click(object sender, EventArgs e)
        {
            try
            {
                if (ME.dsbuildingDBase.FD.Rows.Count != 0)
                {
                    string Title = "Slab Scheduling";

                    double maxFrameDepth = 0;

                    // The frame depth is taken from the largest panel of every floor the schedule
                    // covers, and that depth is then used for every floor.
                    foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                    {
                        // Floors named "Plinth" are left out of the depth as well as the drawing
                        // below, so both passes cover the same floors.
                        if (fdRow.FN == "Plinth") continue;
                        foreach (BuildingDBase.SlabPitsRow SlbPit in fdRow.GetSlabPitsRows())
                        {
                            maxFrameDepth = (maxFrameDepth < SlbPit.Ly ? SlbPit.Ly : maxFrameDepth);
                        }
                    }
                    maxFrameDepth = Math.Ceiling(1.25 * maxFrameDepth);
                    HTMLUtil.HTMLFileOpenToWrite(Title, HTMLUtil.FCBSType.Slabs, maxFrameDepth);

                    // This pass walks floor, slab, then panel, whereas the depth pass read panels
                    // from the floor relation.
                    foreach (BuildingDBase.FDRow fd in ME.dsbuildingDBase.FD.Rows)
                    {
                        if (fd.FN != "Plinth")
                        {
                            if (fd.GetSLABRows().Length != 0)
                            {
                                foreach (BuildingDBase.SLABRow slb in fd.GetSLABRows())
                                {
                                    if (slb.GetSlabPitsRows().Length != 0)
                                    {
                                        foreach (BuildingDBase.SlabPitsRow SlbPit in slb.GetSlabPitsRows())
                                        {
                                            AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.BBS, SlbPit, Title, maxFrameDepth);
                                        }
                                    }
                                    else
                                    {
                                        // The warning is shown once for each slab without panels,
                                        // and the schedule goes on with the other slabs.
                                        PEWizard.wMsgBox("SlabPanels for some Slabs are not Generated");
                                    }
                                }
                            }
                            else
                            {
                                // A floor with no slabs only warns; the file is still ended,
                                // closed and offered for opening.
                                PEWizard.wMsgBox("Your Drawing does not contain any Slabs");
                            }
                        }
                    }

                    HTMLUtil.HTMLEndTitleWithTableAndBody();
                    HTMLUtil.HTMLFileClose();

                    if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                    {
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                    }
                }
            }
            
            catch (Exception ex)
            {
                string ss = "Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now;
                ErrorSystem.TraceService(ss);
            }
        }

        #endregion

        #region MelnoNix Design Menu Events (Design Drven HTML Design CAL File)

        //Beams
        private void tsmDesignBeams_Click(object sender, EventArgs e)
        {
            try
            {
                // Each beam member of the current floor that the STAAD import gave forces (and the
                // grades) is designed, and its results go to the beam detailing rows.
                int designed = 0;
                // Only beam members of the current floor are considered.
                foreach (BuildingDBase.BeamMemberRow m in ME.dsbuildingDBase.BeamMember.Select("FID=" + Program.CurrentFloor))
                {
                    // A member is skipped when its MID is empty or when no worst load case row has
                    // an MID equal to this member's CMID.
                    if (m.MID == "" || ME.dsbuildingDBase.BmWrostLoadCases.Select("MID='" + m.CMID + "'").Length == 0)
                        continue;
                    DesignBeam(m);
                    designed++;
                }
                // The warning appears only when no member on the floor was designed at all.
                if (designed == 0)
                    PEWizard.wMsgBox("Recently Exported STAAD data is not Imported!");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        //Slabs
        private void tsmDesignSlabCurrentPanel_Click(object sender, EventArgs e)
        {
            try
            {
                // SlabDesign runs when any slab exists on any floor. Nothing here checks the grid
                // selection, and the empty catch below drops any error unseen.
                if (ME.dsbuildingDBase.SLAB.Rows.Count > 0)
                {
                    SlabDesign();
                }
                else
                {
                    PEWizard.wMsgBox("Your application does not have any Slabs");
                }
            }
            catch
            {

            }
        }
        /// <summary>
        /// Designs every panel of the selected slab into one HTML design file titled with the
        /// slab's SN.
        /// </summary>
        private void tsmDesignSlabCurrentSlab_Click(object sender, EventArgs e)
        {
            try
            {

                // A grid selection is required, but the slab itself is found from
                // Program.CurrentFloor and LevelManager.CurSlabID, not from the selected cells.
                if (LevelManager.dgvCurrent.SelectedCells.Count > 0)
                {
                    BuildingDBase.SLABRow slb = (BuildingDBase.SLABRow)ME.dsbuildingDBase.SLAB.Select("FID=" + Program.CurrentFloor + "AND ID=" + LevelManager.CurSlabID)[0];
                    // A slab with no panels gets them from GetSlabPits, and the count is read
                    // again, so the design runs only if panels exist afterwards.
                    if (slb.GetSlabPitsRows().Length == 0)
                        GetSlabPits(slb.FDRow, slb);

                    if (slb.GetSlabPitsRows().Length > 0)
                    {
                        string Title = "Slab Design ("+slb.SN+")";

                        // Design files use HTMLFileOpenToWriteForDesigns and are closed without
                        // HTMLEndTitleWithTableAndBody, unlike the schedules.
                        HTMLUtil.HTMLFileOpenToWriteForDesigns(Title, HTMLUtil.FCBSType.Slabs);

                        // GetSlabPitsRows is read again on each pass, so the loop walks the panel
                        // rows as they stand after any generation above.
                        for (int spi = 0; spi < slb.GetSlabPitsRows().Length; spi++)
                        {
                            BuildingDBase.SlabPitsRow SlabPitRow = slb.GetSlabPitsRows()[spi];
                            AutoCADUtil.DesignSlabIsolated(SlabPitRow, AutoCADUtil.SlabType.All);
                        }
                        // Any failure in this handler, in lookup, panel generation or design, ends
                        // in the empty catch with nothing logged or shown.
                        HTMLUtil.HTMLFileClose();

                        if (PEWizard.cMsgBox("Done! Do you want to Open?") == DialogResult.Yes)
                        {
                            System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                        }
                    }
                    else
                    {
                        PEWizard.wMsgBox("Panels are not Generated.");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("You are nothing selected on the grid, please select proper row");
                }
            }
            catch
            {

            }
        }
        /// <summary>
        /// Designs every panel of the current floor into one file titled with the floor name FN.
        /// </summary>
        private void tsmDesignSlabCurrentFloor_Click(object sender, EventArgs e)
        {
            try
            {
                // As for one slab, a grid selection must exist even though the floor comes from
                // Program.CurrentFloor.
                if (LevelManager.dgvCurrent.SelectedCells.Count > 0)
                {
                    BuildingDBase.FDRow fd = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    // Panels are generated for each slab only when the whole floor has none; a
                    // floor that already has some panels is left as it is.
                    if (fd.GetSlabPitsRows().Length == 0)
                        foreach (BuildingDBase.SLABRow slb in fd.GetSLABRows())
                            GetSlabPits(fd, slb);

                    if (fd.GetSlabPitsRows().Length > 0)
                    {
                        string Title = "Slab Design (" + fd.FN + ")";

                        HTMLUtil.HTMLFileOpenToWriteForDesigns(Title, HTMLUtil.FCBSType.Slabs);
                        for (int spi = 0; spi < fd.GetSlabPitsRows().Length; spi++)
                        {
                            BuildingDBase.SlabPitsRow SlbPit = fd.GetSlabPitsRows()[spi];
                            AutoCADUtil.DesignSlabIsolated(SlbPit, AutoCADUtil.SlabType.All);
                        }
                        HTMLUtil.HTMLFileClose();
                        if (PEWizard.cMsgBox("Done! Do you want to Open?") == DialogResult.Yes)
                        {
                            System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                        }
                    }
                    else
                    {
                        PEWizard.wMsgBox("Panels are not Generated.");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("You are nothing selected on the grid, please select proper row");
                }
            }
            catch
            {

            }
        }

        /// <summary>
        /// This loop covers every floor row, "Plinth" included, unlike the all-floors schedule.
        /// </summary>
        private void tsmDesignSlabAllFloors_Click(object sender, EventArgs e)
        {
            try
            {
                // As the floor design, for every floor into one file; a floor without panels
                // gets them from its slabs first.
                string Title = "Slab Design (All Floors)";
                // The file is opened only when the first panel is found, so no empty design file
                // is created when no floor has panels.
                bool opened = false;
                foreach (BuildingDBase.FDRow fd in ME.dsbuildingDBase.FD)
                {
                    if (fd.GetSlabPitsRows().Length == 0)
                    {
                        foreach (BuildingDBase.SLABRow slb in fd.GetSLABRows())
                            GetSlabPits(fd, slb);
                    }
                    foreach (BuildingDBase.SlabPitsRow SlbPit in fd.GetSlabPitsRows())
                    {
                        if (!opened)
                        {
                            HTMLUtil.HTMLFileOpenToWriteForDesigns(Title, HTMLUtil.FCBSType.Slabs);
                            opened = true;
                        }
                        AutoCADUtil.DesignSlabIsolated(SlbPit, AutoCADUtil.SlabType.All);
                    }
                }
                if (opened)
                {
                    // Closing only when the file was opened keeps the open and close calls paired.
                    HTMLUtil.HTMLFileClose();
                    if (PEWizard.cMsgBox("Done! Do you want to Open?") == DialogResult.Yes)
                    {
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("Panels are not Generated.");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        #endregion

        #region MelnoNix 2D Detailing Menu Events

        // Stair Cases 
        private void tsm2DDetailingStairCasePlanViewCurrentFloor_Click(object sender, EventArgs e)
        {

            // Starting AutoCAD sits outside the try, so a failure here is not caught by this
            // handler.
            LoadAutoCAD();
            try
            {
                AutoCADUtil.Top_View(ref Program.objACAD);

                // The first row of the staircase rebar options supplies the cover, distribution
                // bar diameter and support beam width for every staircase.
                DBOptions.StairCaseSpecRow drREBDR = (DBOptions.StairCaseSpecRow)ME.dsReBarOptions.StairCaseSpec.Rows[0];
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                ArrayList Grp = new ArrayList();

                // The group list holds each distinct trimmed GP value of the floor's staircases
                // that have WReq set, in the order first met.
                foreach (BuildingDBase.StairCaseRow drStc in fdRow.GetStairCaseRows())
                {
                    if (drStc.WReq == true)
                    {
                        if (Grp.Contains(drStc.GP.ToString().Trim()) == false)
                        {
                            Grp.Add(drStc.GP.ToString().Trim());
                        }
                    }
                }

                BuildingDBase.StairCaseRow drStairCase = null;


                foreach (string gp in Grp)
                {

                    // Each group then selects all rows of the table with that GP on the current
                    // floor, so a row in the group is drawn whether or not its own WReq is set.
                    DataRow[] drarray = ME.dsbuildingDBase.StairCase.Select("GP='" + gp + "' and FID='" + Program.CurrentFloor + "'");

                    for (int drCnt = 0; drCnt < drarray.Length; drCnt++)
                    {
                        drStairCase = (BuildingDBase.StairCaseRow)drarray[drCnt];
                        try
                        {
                            AutoCADUtil objHCAD2DDraw = new AutoCADUtil();

                            double lineLength, hypMyHt, th, DR, DistFlightTopBeamLevel, DistFlightBottomBeamLevel, TopWidthThrdDbl, TopStrideWidth, BottomStrideWidth, StrideLoss, FlightWidth, ClearBottomCover, DistBarDia, Spaces, FinalPositionFlightWidth, ReboarEditableMainSpac;

                            int NoOfStride;

                            // The run is the plan length of the staircase's line, and th below is
                            // the rise between the levels LT and LF.
                            lineLength = TerrainLib.MathFunctions.GetDistTwoPts2D(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint);
                            th = drStairCase.LT - drStairCase.LF;
                            // The slope angle is in radians; with run 3.0 and rise 1.5, atan(0.5)
                            // is about 0.464, and DR is 3.0 / cos(0.464), about 3.354.
                            hypMyHt = Math.Atan(th / lineLength);
                            DR = lineLength / Math.Cos(hypMyHt);
                            FlightWidth = drStairCase.LW;
                            BottomStrideWidth = drStairCase.WSW;
                            TopStrideWidth = drStairCase.WST;
                            DistFlightBottomBeamLevel = drStairCase.LF;
                            DistFlightTopBeamLevel = drStairCase.LT;
                            FinalPositionFlightWidth = drStairCase.FW;
                            // Cover, bar diameter (at the call) and support width are divided by
                            // 1000, while the staircase's own lengths and levels pass unscaled.
                            ClearBottomCover = drREBDR.DC / 1000;
                            DistBarDia = Convert.ToDouble(drREBDR.DistBarDia);
                            StrideLoss = drREBDR.StartingSupportBeamWidth / 1000;
                            Spaces = drStairCase.Space;

                            // The overall width adds the flight width, the run and the final
                            // flight width; 1.2 + 3.0 + 1.2 gives 5.4.
                            TopWidthThrdDbl = FlightWidth + lineLength + FinalPositionFlightWidth;

                            ReboarEditableMainSpac = drStairCase.MainSpac;
                            // The stride count is fixed at 10 for every staircase.
                            NoOfStride = 10;
                            bool boolShrink = true;
                            // Within a group, rows at even positions (0, 2, …) draw without shrink
                            // and odd ones with it; three rows give false, true, false.
                            if (drCnt % 2 == 0) boolShrink = false;

                            objHCAD2DDraw.StairGeometry(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint, DistFlightBottomBeamLevel, DistFlightTopBeamLevel, NoOfStride, TopStrideWidth, BottomStrideWidth, FlightWidth, FinalPositionFlightWidth, ClearBottomCover, Spaces, DistBarDia / 1000, StrideLoss, TopWidthThrdDbl, drStairCase, ReboarEditableMainSpac, boolShrink, AutoCADUtil.ReportMode.CAD2D);
                        }
                        catch
                        {
                            // The rethrow hands the error to the outer catch, which ends the whole
                            // run.
                            throw;
                        }

                    }
                }

                // A staircase that fails ends the drawing before this message, and its error is
                // logged.
                PEWizard.iMsgBox("StairCase 2D ReBar Current Floor detailing drawn");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

        }
        /// <summary>
        /// Draws plan view reinforcement for staircases on every floor, reusing one AutoCADUtil
        /// object for all rows.
        /// </summary>
        private void tsm2DDetailingStairCasePlanViewAllFloors_Click(object sender, EventArgs e)
        {
            // AutoCAD start, top view and the spec lookup all sit before the try, so their errors
            // leave this handler.
            LoadAutoCAD();

            AutoCADUtil.Top_View(ref Program.objACAD);
            DBOptions.StairCaseSpecRow drREBDR = (DBOptions.StairCaseSpecRow)ME.dsReBarOptions.StairCaseSpec.Rows[0];

            ArrayList Grp = new ArrayList();
            try
            {
                // Groups are built from the whole staircase table, so one GP value can span
                // several floors.
                AutoCADUtil objHCAD2DDraw = new AutoCADUtil();

                // Grouping ReBar at each floor
                foreach (BuildingDBase.StairCaseRow drStc in ME.dsbuildingDBase.StairCase.Rows)
                {
                    if (drStc.WReq == true)
                    {
                        if (Grp.Contains(drStc.GP.ToString().Trim()) == false)
                        {
                            Grp.Add(drStc.GP.ToString().Trim());
                        }
                    }
                }

                int Grpcnt = 0;
                BuildingDBase.StairCaseRow drStairCase = null;

                foreach (string gp in Grp)
                {
                    // Grp[Grpcnt] is the same value as gp, since Grpcnt grows by one for each
                    // group. The filter is on GP alone, so rows of every floor are drawn.
                    DataRow[] drarray = ME.dsbuildingDBase.StairCase.Select("GP='" + Grp[Grpcnt] + "'");

                    for (int drCnt = 0; drCnt < drarray.Length; drCnt++)
                    {
                        drStairCase = (BuildingDBase.StairCaseRow)drarray[drCnt];
                        try
                        {
                            double lineLength, hypMyHt, th, DR, DistFlightTopBeamLevel, DistFlightBottomBeamLevel, TopWidthThrdDbl, TopStrideWidth, BottomStrideWidth, StrideLoss, FlightWidth, ClearBottomCover, DistBarDia, Spaces, FinalPositionFlightWidth, ReboarEditableMainSpac;
                            int NoOfStride;

                            lineLength = TerrainLib.MathFunctions.GetDistTwoPts2D(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint);
                            th = drStairCase.LT - drStairCase.LF;
                            hypMyHt = Math.Atan(th / lineLength);
                            DR = lineLength / Math.Cos(hypMyHt);
                            FlightWidth = drStairCase.LW;
                            BottomStrideWidth = drStairCase.WSW;
                            TopStrideWidth = drStairCase.WST;
                            DistFlightBottomBeamLevel = drStairCase.LF;
                            DistFlightTopBeamLevel = drStairCase.LT;
                            FinalPositionFlightWidth = drStairCase.FW;
                            ClearBottomCover = drREBDR.DC / 1000;
                            // The bar diameter is kept unscaled here and divided by 1000 at the
                            // StairGeometry call, giving the same value as the schedule handler.
                            DistBarDia = Convert.ToDouble(drREBDR.DistBarDia);
                            StrideLoss = drREBDR.StartingSupportBeamWidth / 1000;
                            Spaces = drStairCase.Space;
                            TopWidthThrdDbl = FlightWidth + lineLength + FinalPositionFlightWidth;

                            ReboarEditableMainSpac = drStairCase.MainSpac;
                            NoOfStride = 10;
                            bool boolShrink = true;
                            // Shrink alternates by position within the whole group, which here can
                            // mix rows from several floors.
                            if (drCnt % 2 == 0) boolShrink = false;

                            objHCAD2DDraw.StairGeometry(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint, DistFlightBottomBeamLevel, DistFlightTopBeamLevel, NoOfStride, TopStrideWidth, BottomStrideWidth, FlightWidth, FinalPositionFlightWidth, ClearBottomCover, Spaces, DistBarDia / 1000, StrideLoss, TopWidthThrdDbl, drStairCase, ReboarEditableMainSpac, boolShrink, AutoCADUtil.ReportMode.CAD2D);
                        }
                        catch
                        {
                            throw;
                        }

                    }


                    Grpcnt++;
                }
                PEWizard.iMsgBox("StairCase 2DReBar  All Floors detailing drawn");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws cross-section detailing of the current floor's staircases by handing the floor row
        /// to StairCaseGeometryDetailing.
        /// </summary>
        private void tsm2DDetailingStairCaseCrossSectionViewCurrentFloor_Click(object sender, EventArgs e)
        {
            try
            {
                // Errors from starting AutoCAD or setting the view reach the outer empty catch and
                // are dropped; errors in detailing are logged by the inner one.
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                try
                {
                    BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    AutoCADUtil.StairCaseGeometryDetailing(fdRow, AutoCADUtil.ReportMode.CAD2D);
                    PEWizard.iMsgBox("StairCase 2D ReBar Current Floor detailing drawn");
                }
                catch (Exception ex)
                {
                    ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                }

            }
            catch
            {


            }
        }

        /// <summary>
        /// Draws cross-section detailing for all floors from the same WReq group list the plan view
        /// builds.
        /// </summary>
        private void tsm2DDetailingStairCaseCrossSectionViewAllFloors_Click(object sender, EventArgs e)
        {
            // Starting AutoCAD, creating the drawing object and setting the view happen outside
            // the try.
            LoadAutoCAD();

            AutoCADUtil ST2DDraw = new AutoCADUtil();

            AutoCADUtil.Top_View(ref Program.objACAD);


            ArrayList Grp = new ArrayList();

            try
            {

                foreach (BuildingDBase.StairCaseRow drStc in ME.dsbuildingDBase.StairCase.Rows)
                {
                    if (drStc.WReq == true)
                    {
                        if (Grp.Contains(drStc.GP.ToString().Trim()) == false)
                        {
                            Grp.Add(drStc.GP.ToString().Trim());
                        }
                    }
                }

                // The list holds only trimmed group names; StaircaseGeometryAllFloors is left to
                // find the rows for each group.
                ST2DDraw.StaircaseGeometryAllFloors(Grp, AutoCADUtil.ReportMode.CAD2D);
                PEWizard.iMsgBox("StairCase 2DReBar  All Floors detailing drawn");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

        }

        #endregion

        #region MelnoNix Scheduling Menu Events Demand Driven Scheduling- HTML BBS

        /// <summary>
        /// Writes the bar bending schedule for the current floor's staircases, grouped as in the
        /// plan view drawing but in BBS mode.
        /// </summary>
        private void tsmBBSStairCasesCurrentFloor_Click(object sender, EventArgs e)
        {
            BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
            DBOptions.StairCaseSpecRow drREBDR = (DBOptions.StairCaseSpecRow)ME.dsReBarOptions.StairCaseSpec.Rows[0];

            ArrayList Grp = new ArrayList();
            AutoCADUtil objHCAD2DDraw = new AutoCADUtil();

            foreach (BuildingDBase.StairCaseRow drStc in fdRow.GetStairCaseRows())
            {
                if (drStc.WReq == true)
                {
                    if (Grp.Contains(drStc.GP.ToString().Trim()) == false)
                    {
                        Grp.Add(drStc.GP.ToString().Trim());
                    }
                }
            }

            string Title = "StairCase Scheduling";
            // The frame depth is a fixed 100 here instead of being derived from the staircase
            // sizes.
            double maxFrameDepth = 100;

            // Nothing in this method catches for good. Any exception is raised to the caller; one
            // in a row closes the file first, while one outside the rows leaves it unclosed.
            HTMLUtil.HTMLFileOpenToWrite(Title, HTMLUtil.FCBSType.StairCase, maxFrameDepth);

            BuildingDBase.StairCaseRow drStairCase = null;

            foreach (string gp in Grp)
            {
                // Rows are chosen by group and current floor, as in the current floor plan
                // drawing.
                DataRow[] drarray = ME.dsbuildingDBase.StairCase.Select("GP='" + gp + "' and FID='" + Program.CurrentFloor + "'");

                for (int drCnt = 0; drCnt < drarray.Length; drCnt++)
                {
                    drStairCase = (BuildingDBase.StairCaseRow)drarray[drCnt];
                    try
                    {
                        double lineLength, hypMyHt, th, DR, DistFlightTopBeamLevel, DistFlightBottomBeamLevel, TopWidthThrdDbl, TopStrideWidth, BottomStrideWidth, StrideLoss, FlightWidth, ClearBottomCover, DistBarDia, Spaces, FinalPositionFlightWidth, ReboarEditableMainSpac;
                        int NoOfStride;

                        lineLength = TerrainLib.MathFunctions.GetDistTwoPts2D(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint);
                        th = drStairCase.LT - drStairCase.LF;
                        hypMyHt = Math.Atan(th / lineLength);
                        DR = lineLength / Math.Cos(hypMyHt);
                        FlightWidth = drStairCase.LW;
                        BottomStrideWidth = drStairCase.WSW;
                        TopStrideWidth = drStairCase.WST;
                        DistFlightBottomBeamLevel = drStairCase.LF;
                        DistFlightTopBeamLevel = drStairCase.LT;
                        FinalPositionFlightWidth = drStairCase.FW;
                        ClearBottomCover = drREBDR.DC / 1000;
                        // The diameter is divided by 1000 on assignment, so the StairGeometry call
                        // below passes it without further scaling.
                        DistBarDia = Convert.ToDouble(drREBDR.DistBarDia) / 1000;
                        StrideLoss = drREBDR.StartingSupportBeamWidth / 1000;
                        Spaces = drStairCase.Space;
                        TopWidthThrdDbl = FlightWidth + lineLength + FinalPositionFlightWidth;

                        ReboarEditableMainSpac = drStairCase.MainSpac;
                        NoOfStride = 10;
                        bool boolShrink = true;
                        if (drCnt % 2 == 0) boolShrink = false;

                        // Same geometry and arguments as the plan drawing, but ReportMode.BBS
                        // sends the output into the open HTML file.
                        objHCAD2DDraw.StairGeometry(drStairCase.LINERow.StartPoint, drStairCase.LINERow.EndPoint, DistFlightBottomBeamLevel, DistFlightTopBeamLevel, NoOfStride, TopStrideWidth, BottomStrideWidth, FlightWidth, FinalPositionFlightWidth, ClearBottomCover, Spaces, DistBarDia, StrideLoss, TopWidthThrdDbl, drStairCase, ReboarEditableMainSpac, boolShrink, AutoCADUtil.ReportMode.BBS);
                    }
                    catch
                    {
                        // The file is closed before rethrowing so the failed run does not leave it
                        // open; its table and body are not ended.
                        HTMLUtil.HTMLFileClose();
                        throw;
                    }
                }
            }

            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();

            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
            {
                System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + Title + ".html");
            }
        }

        #endregion
    }
}
