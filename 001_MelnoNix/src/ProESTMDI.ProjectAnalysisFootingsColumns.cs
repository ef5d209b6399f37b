/*
 * Menu handlers of the main MDI form that start a project from a prepared AutoCAD drawing, open
 * STAAD export and import, and produce rebar output for footings, columns and one beam. Drawing
 * handlers call LoadAutoCAD before drawing. The column and beam ones then set a top view on the
 * shared Program.objACAD, set up a layer through ManagerLayer, and pass rows from
 * ME.dsbuildingDBase to AutoCADUtil. Schedule handlers instead open an HTML file through HTMLUtil,
 * pass the same rows to AutoCADUtil in BBS mode, end and close the file, and offer to open it. The
 * current footing, column or beam comes from LevelManager's current grid and IDs and from
 * Program.CurrentFloor.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.Data;
using Microsoft.Win32;
using System.IO;
using System.Security.Principal;
using System.Management;
using System.Reflection;
using MelnoNix;
using TerrainLib;
using ProESTPlus;
using Microsoft.Reporting.WinForms;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Interop;
namespace MelnoNix
{
	#region ProESTMDI
	public partial class ProESTMDI : Form
	{
        #region File Menu
        #region New Project Menu Items
        #region NewPreparedDWG and 3D Rebar falls
        /// <summary>
        /// Starts a new project from a prepared drawing. After the login check and clearing the
        /// current data, the user picks a .dwg, the background worker bgACADLoad is started with
        /// that path, and a StandardDWGWizard is shown disabled over the MDI form. Nothing is
        /// loaded if the dialog is cancelled or the worker is already running.
        /// </summary>
        protected internal void tsmProjectNewPreparedDWG_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog openFileDialog = null;
			DataSet dsLast = null;
			try
			{
				// Without a passed login check the handler only shows the msgDongle text and
				// stops, before any data is cleared.
				if (UserLoginCk == false)
                {
					PEWizard.wMsgBox(msgDongle.ToString());
					return;
				}
				System.GC.Collect();
				try
				{
					// A failure while clearing data is ignored, so the open dialog can still
					// appear.
					this.ClearData();
				}
				catch {}

				try
				{
					Program.objACAD = null;
				}
				catch
				{
					Program.objACAD = null;
				}

				// The reference was set to null just above, so this branch runs whenever the code
				// gets this far.
				if(Program.objACAD == null)
				{
					// The tools menu is disabled before the dialog opens, whether or not a file is
					// then chosen.
					toolsMenu.Enabled = false;
					openFileDialog = new OpenFileDialog();
					dsLast = new DataSet();
					try
					{
						// RecentFiles.xml sits in the application path. The FilePath of the last
						// row of its first table becomes the dialog's start folder. If the rows
						// are A then B, the dialog starts in B's FilePath.
						string lastPath = strApplicationPath + "RecentFiles.xml";
						if(File.Exists(lastPath) == true)
						{
							dsLast.ReadXml(lastPath);
							DataRow dLast = dsLast.Tables[0].Rows[dsLast.Tables[0].Rows.Count - 1];
							string PathLast = dLast["FilePath"].ToString();
							openFileDialog.InitialDirectory = PathLast;
						}
						else
						{
							// With no recent-files list, the dialog starts in the Sample Drawings
							// folder beside the executable.
							openFileDialog.InitialDirectory = Application.StartupPath + "\\Sample Drawings";
						}
						openFileDialog.Filter = "ACAD Drawing Files(*.dwg)|*.dwg";
					}
					catch(Exception ex)
					{
                        // An error here, such as the XML holding no table or no rows, is only
                        // logged. Filter is set last in the try, so after such an error the dialog
                        // opens without the .dwg filter.
                        string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                        ErrorSystem.TraceService(String.Concat(str));
					}
					PEDefaults.OptionsRow rowOpt = null;
					// Passing this as owner keeps the dialog modal over the MDI form.
					if(openFileDialog.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
					{
						// BackgroundWorker.RunWorkerAsync throws InvalidOperationException while
						// the worker is busy, so a second load is refused here and the chosen file
						// is dropped.
						if(bgACADLoad.IsBusy == false)
						{
							try
							{
								// The first Options row of dsDefaults is read when present; if it
								// is missing, rowOpt stays null without an error.
								rowOpt = (PEDefaults.OptionsRow)dsDefaults.Options.Rows[0];
							}
							catch{}
							//for opening the AutoCAD utilities
							ME.toolStripProgressBar.Style = ProgressBarStyle.Marquee;
							// The marquee style shows activity without a percentage while the
							// worker runs.
							ME.toolStripProgressBar.Visible = true;
							ME.toolStripStatusLabel.Text = "AutoCAD Utilities Loading...";

							string TypeofSavingFile = "";
							try
							{
								TypeofSavingFile = Path.GetExtension(SavePath);
							}
							catch(Exception ex)
							{
								string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                                ErrorSystem.TraceService(String.Concat(str));
							}
							#region AutoCAD Process Properties
							try
							{
								string strSize = "0KB";
								try
								{
                                    FileInfo fi = new System.IO.FileInfo(this.SavePath.Replace(".3rb", ".dwg"));
									long testsize = fi.Length;
									long flsize = fi.Length / 1024;
									strSize = flsize.ToString() + "KB";
								}
								catch { }
							}
							catch { }
							#endregion
							// RunWorkerAsync returns at once, so the lines below run while the
							// load is still going on the worker thread.
							bgACADLoad.RunWorkerAsync(openFileDialog.FileName);

							// SafeFileName holds only the file's name and extension, without its
							// folder.
							OpenFileName = openFileDialog.SafeFileName;
							// Any MDI child named StartUp is hidden, not closed.
							foreach(Form child in this.MdiChildren)
							{
								if(child.Name == "StartUp")
									child.Hide();
							}
							// The wizard is made TopMost and then disabled, so it is visible but
							// takes no input; nothing in this handler enables it again.
							frmStdBuilding = new StandardDWGWizard();
							frmStdBuilding.TopMost = true;
							frmStdBuilding.StartPosition = FormStartPosition.CenterParent;
							frmStdBuilding.Show();
							frmStdBuilding.Enabled = false;
						}
					}
				}
			}
			catch(Exception ex)
			{
                // Errors from the steps above are logged through ErrorSystem.TraceService as one
                // string of message, handler name and time. The same logging pattern is used by
                // the other catch blocks in this file.
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
			}

		}
		#endregion
		#endregion

		/// <summary>
		/// Opens STAADexport in export mode only when the project already has a save path. With no
		/// path the user is asked to save, and even after saving the dialog is not opened, so the
		/// command must be chosen again.
		/// </summary>
		private void tsmAnalysisExportToStaad_Click(object sender, System.EventArgs e)
		{
            if (ProESTMDI.ME.SavePath == "")
            {
                if (PEWizard.yncMsgBox("First save your application, " + Environment.NewLine + " Do you want save?") == DialogResult.Yes)
                    ProESTMDI.ME.Save();
            }
            else
            {
                // The using block disposes the modal dialog once ShowDialog returns.
                using (STAADexport ste = new STAADexport(Data.Export))
                {
                    ste.ShowDialog(this);
                }
            }
		}

		/// <summary>
		/// Follows the same save-first rule as the export handler, but passes Data.Import to
		/// STAADexport.
		/// </summary>
		private void tsmAnalysisImportFromStaad_Click(object sender, System.EventArgs e)
		{
            if (ProESTMDI.ME.SavePath == "")
            {
                if (PEWizard.yncMsgBox("First save your application, " + Environment.NewLine + " Do you want save?") == DialogResult.Yes)
                    ProESTMDI.ME.Save();
            }
            else
            {
                using (STAADexport ste = new STAADexport(Data.Import))
                {
                    ste.ShowDialog(this);
                }
            }
		}
		#endregion

        #region 2D Detailing
        /// <summary>
        /// The plan-view and cross-section handlers differ only in the FootingView passed to
        /// FootingsGeometry in CAD2D mode; each calls LoadAutoCAD first.
        /// </summary>
        private void tsm2DDetailingFootingsPlanView_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.FootingsGeometry(AutoCADUtil.ReportMode.CAD2D, AutoCADUtil.FootingView.Plan);
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        private void tsm2DDetailingFootingsCrossSection_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.FootingsGeometry(AutoCADUtil.ReportMode.CAD2D, AutoCADUtil.FootingView.CrossSection);
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }
        #endregion

        #region 3D Detailing
        /// <summary>
        /// Draws 3D rebar for every row of the Footings table, one RebarFootings3D call each with
        /// null as the first argument, between two zoom-extents calls. The catch is empty, so any
        /// failure ends silently with no log and no message.
        /// </summary>
        private void tsm3DDetailingFootings_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                // Top_View takes the shared reference by ref, so the call is able to replace
                // Program.objACAD.
                AutoCADUtil.Top_View(ref Program.objACAD);
                Program.objACAD.Application.ZoomExtents();
                foreach (BuildingDBase.FootingsRow row in ME.dsbuildingDBase.Footings.Rows)
                {
                    AutoCADUtil.RebarFootings3D(null, row);
                }
                Program.objACAD.Application.ZoomExtents();
                BL.iMsgBox("Extruded All Rebar Footings on AutoCAD drawing editor");
            }
            catch { }
        }

        /// <summary>
        /// Does the same as the all-rows handler above, but only for the row chosen by
        /// CurrentFooting. With no footing chosen it warns and returns before AutoCAD is loaded.
        /// </summary>
        private void tsm3DDetailingFootingsCurrentFooting_Click(object sender, EventArgs e)
        {
            try
            {
                // The current footing is the row chosen in the level manager's footing grid.
                BuildingDBase.FootingsRow row = CurrentFooting();
                if (row == null)
                {
                    PEWizard.wMsgBox("You are not selected any Footing row");
                    return;
                }
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                Program.objACAD.Application.ZoomExtents();
                AutoCADUtil.RebarFootings3D(null, row);
                Program.objACAD.Application.ZoomExtents();
                BL.iMsgBox("Extruded Rebar Footing on AutoCAD drawing editor");
            }
            catch { }
        }

        /// <summary>
        /// Unlike the other two 3D footing handlers, this one logs its errors and does no view
        /// setup or zooming of its own.
        /// </summary>
        private void tsm3DDetailingFootingsAllFootings_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                // Gives each footing its detailing row, then its rebar on the RebarFootings layer.
                AutoCADUtil.Draw3DRebarFootings();
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        /// <summary>
        /// The footing row under the level manager's footing grid's current row, or null when
        /// that grid is not the current one.
        /// </summary>
        private static BuildingDBase.FootingsRow CurrentFooting()
        {
            DataGridView dgView = LevelManager.dgvCurrent;
            // The null test comes first, so a missing grid never reaches Name. The grid's Name
            // must be exactly dgvFootings, and a grid with no current row also gives null.
            if (dgView == null || dgView.Name != "dgvFootings" || dgView.CurrentRow == null)
                return null;
            // Both as casts yield null instead of throwing when the bound item is not a
            // DataRowView or its row is not a FootingsRow.
            DataRowView drv = dgView.CurrentRow.DataBoundItem as DataRowView;
            return drv == null ? null : drv.Row as BuildingDBase.FootingsRow;
        }
        #endregion

        #region Schedulling
		#region Footings
		/// <summary>
		/// Writes the bar bending schedule of the selected footing to FootingGeometry.html in
		/// HTMLUtil.BBSFilesFolderPath. Each FootingDetailingRow child goes to RebarFootings2D in
		/// BBS mode with a zero origin. AutoCAD is not loaded here.
		/// </summary>
		private void tsmBBSFootingsCurrentFooting_Click(object sender, EventArgs e)
		{
            BuildingDBase.FootingsRow row = CurrentFooting();
            if (row == null)
            {
                PEWizard.wMsgBox("You are not selected any Footing row");
                return;
            }
            // The schedule of one footing: its cross-section bars, as FootingsGeometry writes
            // them for all footings, into the same file.
            string scfileName = "FootingGeometry";
            // The rebar footing defaults are loaded before any row is written to the schedule.
            LevelManager.LoadRebarFootingsDefaults();
            // Every schedule handler here keeps the same order: open the named file, write the
            // rows, end the title, table and body, then close.
            HTMLUtil.HTMLFileOpenToWrite(scfileName, HTMLUtil.FCBSType.Footings);
            foreach (BuildingDBase.FootingDetailingRow drFD in row.GetFootingDetailingRows())
            {
                AutoCADUtil.RebarFootings2D(drFD, AutoCADUtil.ReportMode.BBS, new double[] { 0, 0, 0 }, AutoCADUtil.FootingView.CrossSection);
            }
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();
            // Process.Start with an .html path lets the shell open the file in the default program
            // for that type.
            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
            {
                System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + scfileName + ".html");
            }
		}

        private void tsmBBSFootingsAllFootings_Click(object sender, EventArgs e)
		{
            // The whole schedule for all footings comes from one FootingsGeometry call in BBS
            // mode. Unlike the current-footing schedule, this handler offers no prompt to open the
            // file.
            AutoCADUtil.FootingsGeometry(AutoCADUtil.ReportMode.BBS, AutoCADUtil.FootingView.CrossSection);
		}
		#endregion
		#endregion

		#region Columns
		#region Detailing
        #region Drawings
        #region 2D Drawing
        /// <summary>
        /// Lays out the 2D rebar sections of every column on every floor from one picked point.
        /// Each floor gets a layer named RebarColumns_ plus the floor name and a white title text,
        /// and its columns are placed in rows of colCount.
        /// </summary>
        private void tsm2DDetailingColumnsAllFloors_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                // At most six columns go in a row. positionCol stays 0, so the (colCount + 2) *
                // positionCol term adds nothing and x depends only on positionRow.
                int colCount = 6;
                int positionRow = 0;
                int positionCol = 0;
                int initPosition = 0;
                DBOptions.Col2DScalingRow rowCol = ME.dsReBarOptions.Col2DScaling[0];
                double[] p3d = new double[3];
                double[] p12 = null;
                // csc, the scale factor SF, is the spacing between sections. The text height is TH
                // scaled by csc, and the title is drawn four times that height.
                double csc = rowCol.SF;
                double theight = ((double)rowCol.TH) * csc;

                #region Read Drawing Position
                PEWizard.iMsgBox("Pick draw position on your drawing");
                // GetPoint waits for a pick in AutoCAD and returns a variant holding three
                // doubles; a cancelled pick throws into the outer catch.
                object o = Program.objACAD.ActiveDocument.Utility.GetPoint(Type.Missing, "Pick draw position on your drawing");
                p12 = (double[])o;
                p3d[0] = p12[0];
                p3d[1] = p12[1];
                p3d[2] = p12[2];
                #endregion

                // Floors are fetched by ID from 1 up to the row count, so IDs are expected to run
                // 1..N with none missing. FindByID gives null for an absent ID, and row.FN then
                // throws into the catch.
                for (int i = 1; i <= ME.dsbuildingDBase.FD.Rows.Count; i++)
                {
                    BuildingDBase.FDRow row = ME.dsbuildingDBase.FD.FindByID(i);
                    // positionRow restarts for each floor but initPosition does not, so each floor
                    // carries on from the row height that the previous floor reached.
                    positionRow = 0;
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumns_" + row.FN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    // The title sits half a scale unit below p3d. For the first floor that is the
                    // picked point; for later floors it is the origin of the previous floor's last
                    // column.
                    double[] point = new double[] { p3d[0], p3d[1] - 0.5 * csc, 0 };
                    Autodesk.AutoCAD.Interop.Common.AcadText text = Program.objACAD.ActiveDocument.ModelSpace.AddText(row.FN + " Floor Column Detailing", point, 4 * theight);
                    // Assigning a style name the drawing lacks throws. The catch then adds a
                    // Tahoma text style with the Tahoma font and assigns it again.
                    try { text.StyleName = "Tahoma"; }
                    catch
                    {
                        Autodesk.AutoCAD.Interop.Common.AcadTextStyle style = null;
                        style = (Autodesk.AutoCAD.Interop.Common.AcadTextStyle)Program.objACAD.ActiveDocument.TextStyles.Add("Tahoma");
                        style.SetFont("Tahoma", false, false, 1, 1);
                        text.StyleName = "Tahoma";
                    }
                    text.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;

                    BuildingDBase.COLRow[] colRows = row.GetCOLRows();
                    foreach (BuildingDBase.COLRow colRow in colRows)
                    {
                        // Worked example: with SF = 10 and a pick at (100, 200), columns one to
                        // six land at x = 100, 110, ..., 150 with y = 200, and the seventh wraps
                        // to x = 100, y = 210.
                        p3d[0] = p12[0] + ((colCount + 2) * positionCol) * csc + positionRow * csc;
                        p3d[1] = p12[1] + initPosition * csc;
                        AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.CAD2D, colRow, p3d);
                        positionRow += 1;
                        // Once six columns are placed, the row counter resets and the next row
                        // starts one scale unit higher.
                        if (positionRow >= colCount)
                        {
                            positionRow = 0;
                            initPosition += 1;
                            p3d[0] = p12[0] + ((colCount + 2) * positionCol) * csc;
                        }
                    }
                }
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Drawn All Floors Rebar Columns on AutoCAD drawing editor");
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        /// <summary>
        /// Uses the same layout as the all-floors handler, but only for the floor whose ID is
        /// Program.CurrentFloor, and the layer is set up before the point is picked.
        /// </summary>
        private void tsm2DDetailingColumnsCurrentFloor_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                int colCount = 6;
                int positionRow = 0;
                int positionCol = 0;
                int initPosition = 0;
                DBOptions.Col2DScalingRow rowCol = ME.dsReBarOptions.Col2DScaling[0];
                // Program.CurrentFloor is converted to an int floor ID. A missing floor gives
                // null, and fdRow.FN then throws into the catch.
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                double[] p3d = new double[3];
                double[] p12 = null;
                double csc = rowCol.SF;
                double theight = ((double)rowCol.TH) * csc;
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumns_" + fdRow.FN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                #region Read Drawing Position
                PEWizard.iMsgBox("Pick draw position on your drawing");
                object o = Program.objACAD.ActiveDocument.Utility.GetPoint(Type.Missing, "Pick draw position on your drawing");
                p12 = (double[])o;
                p3d[0] = p12[0];
                p3d[1] = p12[1];
                p3d[2] = p12[2];
                #endregion

                double[] point = new double[] { p3d[0], p3d[1] - 0.5 * csc, 0 };
                Autodesk.AutoCAD.Interop.Common.AcadText text = Program.objACAD.ActiveDocument.ModelSpace.AddText(fdRow.FN + " Floor Column Detailing", point, 4 * theight);
                try { text.StyleName = "Tahoma"; }
                catch
                {
                    Autodesk.AutoCAD.Interop.Common.AcadTextStyle style = null;
                    style = (Autodesk.AutoCAD.Interop.Common.AcadTextStyle)Program.objACAD.ActiveDocument.TextStyles.Add("Tahoma");
                    style.SetFont("Tahoma", false, false, 1, 1);
                    text.StyleName = "Tahoma";
                }
                text.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                BuildingDBase.COLRow[] colRows = fdRow.GetCOLRows();
                foreach (BuildingDBase.COLRow colRow in colRows)
                {
                    p3d[0] = p12[0] + ((colCount + 2) * positionCol) * csc + positionRow * csc;
                    p3d[1] = p12[1] + initPosition * csc;
                    AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.CAD2D, colRow, p3d);
                    positionRow += 1;
                    if (positionRow >= colCount)
                    {
                        positionRow = 0;
                        initPosition += 1;
                        p3d[0] = p12[0] + ((colCount + 2) * positionCol) * csc;
                    }
                }
                Program.objACAD.Application.ZoomExtents();

                PEWizard.iMsgBox("Drawn Current Floor Rebar Columns on AutoCAD drawing editor");
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        /// <summary>
        /// Draws the 2D section of one column, the one with LevelManager.CurColID on the current
        /// floor, at a picked point. It uses a layer named RebarColumn_ plus the column name and
        /// runs only when the current grid is one of the five column grids.
        /// </summary>
        private void tsm2DDetailingColumnsCurrentColumn_Click(object sender, EventArgs e)
        {
            try
            {
                bool isPass = false;
                DataGridView dgView = LevelManager.dgvCurrent;
                // Any of the five column-related grids counts as a column selection; the column
                // itself comes from CurColID, not from the grid's current row. A null current grid
                // throws into the catch.
                if (dgView.Name == "dgvColumns" || dgView.Name == "dgvClmMemberForces" || dgView.Name == "dgvClmDesignSteel" || dgView.Name == "dgvClmFinalDetailing" || dgView.Name == "dgvClmContinuity")
                {
                    if (!isPass)
                    {
                        LoadAutoCAD();
                        AutoCADUtil.Top_View(ref Program.objACAD);
                        DBOptions.Col2DScalingRow rowCol = ME.dsReBarOptions.Col2DScaling[0];
                        double[] p3d = new double[3];
                        double[] p12 = null;
                        double csc = rowCol.SF;
                        double theight = ((double)rowCol.TH) * csc;
                        // The filter compares ID and FID as quoted strings. An empty result makes
                        // [0] throw into the catch.
                        BuildingDBase.COLRow colRow = (BuildingDBase.COLRow)ME.dsbuildingDBase.COL.Select("ID='" + LevelManager.CurColID + "'AND FID='" + Program.CurrentFloor + "'")[0];
                        AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumn_" + colRow.CN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);

                        #region Read Drawing Position
                        PEWizard.iMsgBox("Pick draw position on your drawing");
                        object o = Program.objACAD.ActiveDocument.Utility.GetPoint(Type.Missing, "Pick draw position on your drawing");
                        p12 = (double[])o;
                        p3d[0] = p12[0];
                        p3d[1] = p12[1];
                        p3d[2] = p12[2];
                        #endregion
                        AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.CAD2D, colRow, p3d);
                        Program.objACAD.Application.ZoomExtents();
                        PEWizard.iMsgBox("Drawn Current Column on AutoCAD drawing editor");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("You are not selected any Column row");
                }
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }
        #endregion

        #region 3D Drawing
        /// <summary>
        /// Extrudes the current column's bars in 3D. Each of the three 3D column handlers calls
        /// LoadColumnBarsTies before Draw3DReBarColumns.
        /// </summary>
        private void tsm3DModelingColumnsCurrentColumn_Click(object sender, System.EventArgs e)
        {
            try
            {
                DataGridView dgView = LevelManager.dgvCurrent;
                if (dgView.Name == "dgvColumns" || dgView.Name == "dgvClmMemberForces" || dgView.Name == "dgvClmDesignSteel" || dgView.Name == "dgvClmFinalDetailing" || dgView.Name == "dgvClmContinuity")
                {
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    LevelManager.LoadColumnBarsTies();
                    BuildingDBase.COLRow colRow = (BuildingDBase.COLRow)ME.dsbuildingDBase.COL.Select("ID='" + LevelManager.CurColID + "'AND FID='" + Program.CurrentFloor + "'")[0];
                    // The layer name joins the column name with its floor's name, taken from the
                    // parent FDRow.
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumns_" + colRow.CN + "_" + colRow.FDRow.FN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    AutoCADUtil.Draw3DReBarColumns(colRow, false);
                    Program.objACAD.Application.ZoomExtents();
                    PEWizard.iMsgBox("Extrudes Current Column on AutoCAD drawing editor");
                }
                else
                {
                    PEWizard.wMsgBox("You are not selected any Column row");
                }
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        /// <summary>
        /// Extrudes every column of the current floor onto one layer named after the floor; no
        /// point is picked here.
        /// </summary>
        private void tsm3DModelingColumnsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                LevelManager.LoadColumnBarsTies();
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumns_" + fdRow.FN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                BuildingDBase.COLRow[] rowCol = fdRow.GetCOLRows();
                foreach (BuildingDBase.COLRow colRow in rowCol)
                {
                    AutoCADUtil.Draw3DReBarColumns(colRow, false);
                }
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Extruded Current Floor Rebar Columns on AutoCAD drawing editor");
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        /// <summary>
        /// Extrudes every column of every floor, one layer per floor. Floors are fetched by ID
        /// 1..count, as in the 2D all-floors handler.
        /// </summary>
        private void tsm3DModelingColumnsAllFloors_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                LevelManager.LoadColumnBarsTies();
                for (int i = 1; i <= ME.dsbuildingDBase.FD.Rows.Count; i++)
                {
                    BuildingDBase.FDRow row = ME.dsbuildingDBase.FD.FindByID(i);
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarColumns_" + row.FN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    BuildingDBase.COLRow[] colRows = row.GetCOLRows();
                    foreach (BuildingDBase.COLRow colRow in colRows)
                    {
                        AutoCADUtil.Draw3DReBarColumns(colRow, false);
                    }
                }
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Extrudes All Floors Rebar Columns on AutoCAD drawing editor");
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }
        #endregion
        #endregion

        #region Scheduling
        /// <summary>
        /// Writes the bar bending schedule of the current column, with a zero origin, to the Column
        /// Scheduling file. If the current grid is not a column grid, nothing happens and no
        /// message is shown.
        /// </summary>
        private void tsmBBSColumnsCurrentColumn_Click(object sender, System.EventArgs e)
        {
           DataGridView dgView = LevelManager.dgvCurrent;
           if (dgView.Name == "dgvColumns" || dgView.Name == "dgvClmMemberForces" || dgView.Name == "dgvClmDesignSteel" || dgView.Name == "dgvClmFinalDetailing" || dgView.Name == "dgvClmContinuity")
           {
               BuildingDBase.COLRow colCurrent = (BuildingDBase.COLRow)ME.dsbuildingDBase.COL.Select("ID='" + LevelManager.CurColID + "'AND FID='" + Program.CurrentFloor + "'")[0];
               string scfileName = "Column Scheduling";
               HTMLUtil.HTMLFileOpenToWrite(scfileName, HTMLUtil.FCBSType.Columns);
               // In BBS mode the column is written to the open HTML schedule instead of
               // AutoCAD, so a zero origin is passed.
               AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.BBS, colCurrent, new double[] { 0, 0, 0 });
               HTMLUtil.HTMLEndTitleWithTableAndBody();
               HTMLUtil.HTMLFileClose();

               if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
               {
                   System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + scfileName + ".html");
               }
           }
        }
        /// <summary>
        /// Schedules each column of the current floor into the same Column Scheduling file name.
        /// </summary>
        private void tsmBBSColumnsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
            string scfileName = "Column Scheduling";
            HTMLUtil.HTMLFileOpenToWrite(scfileName, HTMLUtil.FCBSType.Columns);
            BuildingDBase.COLRow[] colRows = fdRow.GetCOLRows();
            foreach (BuildingDBase.COLRow colRow in colRows)
            {
                AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.BBS, colRow, new double[] { 0, 0, 0 });
            }
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();

            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
            {
                System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath+scfileName + ".html");
            }
        }
        /// <summary>
        /// Schedules the columns of all floors, in floor-ID order 1..count, into one Column
        /// Scheduling file.
        /// </summary>
        private void tsmBBSColumnsAllFloors_Click(object sender, System.EventArgs e)
        {
            string scfileName = "Column Scheduling";
            HTMLUtil.HTMLFileOpenToWrite(scfileName, HTMLUtil.FCBSType.Columns);
            for (int i = 1; i <= ME.dsbuildingDBase.FD.Rows.Count; i++)
            {
                BuildingDBase.FDRow row = ME.dsbuildingDBase.FD.FindByID(i);
                BuildingDBase.COLRow[] colRows = row.GetCOLRows();
                foreach (BuildingDBase.COLRow colRow in colRows)
                {
                    AutoCADUtil.DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode.BBS, colRow, new double[] { 0, 0, 0 });
                }
            }
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();

            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
            {
                System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + scfileName + ".html");
            }
        }
        #endregion
        #endregion
        #endregion

		#region Beams
		#region 2D Detailing		
        /// <summary>
        /// Draws the 2D section of the beam with ID LevelManager.CurBeamID at a picked point, on a
        /// layer named RebarBeam_ plus the beam name. It runs only when the current grid is one of
        /// the five beam grids.
        /// </summary>
        private void tsm2DDetailingBeamsCurrentBeam_Click(object sender, EventArgs e)
        {
            try
            {
            DataGridView dgView = LevelManager.dgvCurrent;
            if (dgView.Name == "dgvBeams" || dgView.Name == "dgvBmDesignShear" || dgView.Name == "dgvBmDesignSteel" || dgView.Name == "dgvBmFinalDetailing" || dgView.Name == "dgvBmAECDesign")
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                DBOptions.Col2DScalingRow rowCol = ME.dsReBarOptions.Col2DScaling[0];
                double[] p3d = new double[3];
                double[] p12 = null;
                double csc = rowCol.SF;
                double theight = ((double)rowCol.TH) * csc;
                // FindByID returns null for an unknown beam ID, and beamRow.BN then throws into
                // the catch.
                BuildingDBase.BEAMRow beamRow = ME.dsbuildingDBase.BEAM.FindByID(Convert.ToInt32(LevelManager.CurBeamID));
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarBeam_" + beamRow.BN, Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                #region Read Drawing Position
                PEWizard.iMsgBox("Pick draw position on your drawing");
                object o = Program.objACAD.ActiveDocument.Utility.GetPoint(Type.Missing, "Pick draw position on your drawing");
                // Cancelling the pick throws from here, and the outer catch logs it, so nothing
                // is drawn.
                p12 = (double[])o;
                p3d[0] = p12[0];
                p3d[1] = p12[1];
                p3d[2] = p12[2];
                #endregion
                // CAD2D mode draws into AutoCAD at p3d, unlike the BBS mode used by the schedule
                // handlers.
                AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.CAD2D, beamRow, p3d);
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Drawn Current Column on AutoCAD drawing editor");
            }
            else
            {
                PEWizard.wMsgBox("You are not selected any Beam row");
            }
            }
            catch (System.Exception ex)
            {
                string[] str = { "Error Message : ", ex.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now.ToString() };
                ErrorSystem.TraceService(String.Concat(str));
            }
        }

        #endregion
		#endregion
	}
	#endregion
}
