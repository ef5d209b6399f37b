using System;
using System.Data;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using System.Xml;

namespace MelnoNix
{
    /// <summary>
    /// The main window's project: the licence flags, the open project's file (.3rb) with its
    /// drawing beside it (.dwg), open, save, clear, the recent projects (RecentFiles.xml), the
    /// menus enabled for each state and AutoCAD's start.
    /// </summary>
    public partial class ProESTMDI
    {
        /// <summary>
        /// Which menus are usable: Start (no project open) or New (a project is open).
        /// </summary>
        public enum MenuMode { Start, New }

        /// <summary>
        /// Set only by a successful licence check; nothing in the program sets it, so the gated
        /// jobs (prepared DWG, quantity reports, roofs) show msgDongle.
        /// </summary>
        public static bool UserLoginCk;
        public static string msgDongle = "The licence key (dongle) was not found." + Environment.NewLine + "This feature needs a licensed copy.";

        /// <summary>
        /// The project's name without folder or extension; the beam schedule is written under it.
        /// </summary>
        public string FileName = "";
        /// <summary>
        /// The drawing file picked for a new project from a prepared DWG.
        /// </summary>
        public string OpenFileName = "";
        /// <summary>
        /// A project to open when the program starts, after any given on the command line.
        /// </summary>
        public string Path_Name = "";
        /// <summary>
        /// Set when the project was saved on closing.
        /// </summary>
        public bool FlgClose;
        public BuildingDBase.ClmWrostLoadCasesDataTable dtLoadCase;

        private ToolStripItem tsItm;
        /// <summary>
        /// The open project's window (the level manager) and the prepared-DWG wizard; one of them
        /// waits, disabled, while AutoCAD loads.
        /// </summary>
        private Form frmBuilding;
        private StandardDWGWizard frmStdBuilding;
        private StartUp objStartUp;

        /// <summary>
        /// The program's start (Program.Main): once the window runs, bgFormLoad opens a project
        /// given on the command line or shows the start page (bgFormLoad_RunWorkerCompleted).
        /// </summary>
        internal void LoadAtStart()
        {
            bgFormLoad.RunWorkerAsync();
        }

        /// <summary>
        /// Makes sure AutoCAD is there before a drawing command. When none runs (or it was quit),
        /// it is started through bgACADLoad with the project's drawing (beside the .3rb) or a new
        /// drawing in the program's folder, and the call waits until it has loaded.
        /// </summary>
        protected internal static void LoadAutoCAD()
        {
            try
            {
                if (Program.objACAD != null && Program.objACAD.ActiveDocument != null)
                    return;
            }
            catch
            {
                Program.objACAD = null;
            }
            string dwg = ME.SavePath != "" ? ME.SavePath.Replace(".3rb", ".dwg") : strApplicationPath + "Drawing1.dwg";
            if (!ME.bgACADLoad.IsBusy)
            {
                ME.toolStripProgressBar.Style = ProgressBarStyle.Marquee;
                ME.toolStripProgressBar.Visible = true;
                ME.toolStripStatusLabel.Text = "AutoCAD Utilities Loading...";
                ME.bgACADLoad.RunWorkerAsync(dwg);
            }
            while (ME.bgACADLoad.IsBusy)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }

        /// <summary>
        /// Saves the building and the project defaults to SavePath (asking for a name the first
        /// time) and AutoCAD's drawing beside it, and puts the project on the recent list.
        /// </summary>
        public void Save()
        {
            try
            {
                if (SavePath == "")
                {
                    using (SaveFileDialog sfd = new SaveFileDialog())
                    {
                        sfd.Filter = "Project Files(*.3rb)|*.3rb";
                        if (sfd.ShowDialog(this) != DialogResult.OK)
                            return;
                        SavePath = sfd.FileName;
                    }
                }
                ProESTData data = new ProESTData();
                data.Data = dsbuildingDBase;
                ProESTDefaults defaults = new ProESTDefaults();
                defaults.Data = dsDefaults;
                WriteProject(SavePath, data, defaults);
                dsbuildingDBase.AcceptChanges();
                dsDefaults.AcceptChanges();
                try
                {
                    if (Program.objACAD != null)
                        Program.objACAD.ActiveDocument.SaveAs(SavePath.Replace(".3rb", ".dwg"));
                }
                catch { }
                FileName = Path.GetFileNameWithoutExtension(SavePath);
                this.Text = global::MelnoNix.Properties.Settings.Default.Product + " - " + SavePath;
                AddRecentFile(SavePath);
                BindRecentProjects();
            }
            catch (Exception ex)
            {
                PEWizard.wMsgBox("The project could not be saved: " + ex.Message);
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Opens a project (.3rb): its building and defaults replace the open ones, its window
        /// comes up and AutoCAD loads its drawing.
        /// </summary>
        public void OpenFile(string FilePath)
        {
            if (!File.Exists(FilePath))
            {
                // Nothing to open (a command-line argument that is no file): no project is open.
                SavePath = "";
                ErrorSystem.TraceService("Error Message : File not found: " + FilePath + ", Method Name : OpenFile, Time : " + DateTime.Now);
                return;
            }
            try
            {
                // The file is read before the open project is dropped, so a file that cannot be
                // read leaves it as it was.
                ProESTData data = new ProESTData();
                ProESTDefaults defaults = new ProESTDefaults();
                ReadProject(FilePath, data, defaults);
                ClearData();
                dsbuildingDBase = data.Data;
                if (defaults.Data.Options.Rows.Count > 0)
                    dsDefaults = defaults.Data;
                LoadReBarTypesData();
                // The drawing window SetONScreenWindow saved: top left in String1, bottom right
                // in C1, each "x;y;z;".
                if (dsbuildingDBase.Temp.Rows.Count > 0)
                {
                    Program.TopLeftPoint = Array.ConvertAll(dsbuildingDBase.Temp[0].String1.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries), Convert.ToDouble);
                    Program.BottomRightPoint = Array.ConvertAll(dsbuildingDBase.Temp[0]["C1"].ToString().Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries), Convert.ToDouble);
                }
                SavePath = FilePath;
                FileName = Path.GetFileNameWithoutExtension(FilePath);
                this.Text = global::MelnoNix.Properties.Settings.Default.Product + " - " + FilePath;
                AddRecentFile(FilePath);
                BindRecentProjects();

                ShowBuildingWindow();
                // The window waits, disabled, until AutoCAD has the drawing (bgACADLoad_RunWorkerCompleted).
                frmBuilding.Enabled = false;
                if (!bgACADLoad.IsBusy)
                {
                    toolStripProgressBar.Style = ProgressBarStyle.Marquee;
                    toolStripProgressBar.Visible = true;
                    toolStripStatusLabel.Text = "AutoCAD Utilities Loading...";
                    bgACADLoad.RunWorkerAsync(FilePath.Replace(".3rb", ".dwg"));
                }
            }
            catch (Exception ex)
            {
                PEWizard.wMsgBox("The project could not be opened: " + ex.Message);
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Shows the open project's window (the level manager) in place of the start page, on
        /// the first floor unless one is chosen.
        /// </summary>
        internal void ShowBuildingWindow()
        {
            foreach (Form child in this.MdiChildren)
            {
                if (child.Name == "StartUp")
                    child.Hide();
            }
            startUpToolStripMenuItem.Checked = false;
            if (string.IsNullOrEmpty(Program.CurrentFloor) && dsbuildingDBase.FD.Rows.Count > 0)
                Program.CurrentFloor = dsbuildingDBase.FD[0].ID.ToString();
            frmBuilding = new LevelManager();
            frmBuilding.MdiParent = this;
            frmBuilding.WindowState = FormWindowState.Maximized;
            frmBuilding.Show();
            if (Program.objACAD != null)
                EnableMenuItems(MenuMode.New);
        }

        /// <summary>
        /// Starts the floor capture of the drawing in AutoCAD (a prepared DWG or an imported DXF).
        /// </summary>
        internal void StartCapture()
        {
            foreach (Form child in this.MdiChildren)
            {
                if (child.Name == "StartUp")
                    child.Hide();
            }
            frmStdBuilding = new StandardDWGWizard();
            frmStdBuilding.StartPosition = FormStartPosition.CenterParent;
            frmStdBuilding.Show(this);
        }

        /// <summary>
        /// Drops the open project: its windows close, AutoCAD's drawing is let go, and an empty
        /// building (with its lookup rows) and no file take its place.
        /// </summary>
        public void ClearData()
        {
            foreach (Form child in this.MdiChildren)
            {
                if (child.Name != "StartUp")
                    child.Close();
            }
            if (frmStdBuilding != null && !frmStdBuilding.IsDisposed)
                frmStdBuilding.Close();
            frmBuilding = null;
            frmStdBuilding = null;
            dsbuildingDBase = new BuildingDBase();
            LoadReBarTypesData();
            SavePath = "";
            SaveFolderPath = "";
            FileName = "";
            dtMark.Clear();
            Program.CurrentFloor = null;
        }

        /// <summary>
        /// Start: only what starts, imports or opens a project, the specifications, view, window
        /// and help.
        /// New: every menu and tool bar.
        /// </summary>
        public void EnableMenuItems(MenuMode mode)
        {
            bool open = mode == MenuMode.New;
            foreach (ToolStripItem item in new ToolStripItem[] { tsmMembers, tsm3DModel, tsmDetailing, tsmBBS, tsmDesign, tsmAnalysis, tsmReports, toolsMenu,
                tsmProjectClose, tsmProjectOpenContainingFolder, dXFToolStripMenuItem })
            {
                item.Enabled = open;
            }
            tbStoreyData.Enabled = open;
            tbDraw3D.Enabled = open;
            tsmProjectNew.Enabled = true;
            tsmProjectRecentFiles.Enabled = true;
        }

        /// <summary>
        /// The empty recent projects list: File (its number), FileName, FilePath.
        /// </summary>
        public DataSet CreateRecentFileXml()
        {
            DataSet ds = new DataSet("RecentFiles");
            DataTable dt = ds.Tables.Add("RecentFile");
            dt.Columns.Add("File");
            dt.Columns.Add("FileName");
            dt.Columns.Add("FilePath");
            return ds;
        }

        /// <summary>
        /// Puts the project last on the recent list (RecentFiles.xml), once.
        /// </summary>
        internal void AddRecentFile(string FilePath)
        {
            string xmlPath = strApplicationPath + "RecentFiles.xml";
            DataSet ds = CreateRecentFileXml();
            if (File.Exists(xmlPath))
                ds.ReadXml(xmlPath);
            DataTable dt = ds.Tables[0];
            foreach (DataRow dr in dt.Select())
            {
                if (dr["FilePath"].ToString().Trim() == FilePath)
                    dt.Rows.Remove(dr);
            }
            DataRow row = dt.NewRow();
            row["FileName"] = Path.GetFileNameWithoutExtension(FilePath);
            row["FilePath"] = FilePath;
            dt.Rows.Add(row);
            for (int i = 0; i < dt.Rows.Count; i++)
                dt.Rows[i]["File"] = (i + 1).ToString();
            ds.WriteXml(xmlPath);
        }

        /// <summary>
        /// Writes a project file: the building (ProESTData) and the defaults (ProESTDefaults) as
        /// their plain XML, without schemas, under one root.
        /// </summary>
        public static void WriteProject(string FilePath, ProESTData data, ProESTDefaults defaults)
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = true;
            using (XmlWriter w = XmlWriter.Create(FilePath, settings))
            {
                w.WriteStartElement("ProEST");
                w.WriteStartElement("ProESTData");
                data.Data.WriteXml(w, XmlWriteMode.IgnoreSchema);
                w.WriteEndElement();
                w.WriteStartElement("ProESTDefaults");
                defaults.Data.WriteXml(w, XmlWriteMode.IgnoreSchema);
                w.WriteEndElement();
                w.WriteEndElement();
            }
        }

        /// <summary>
        /// Reads a project file written by WriteProject into the typed data sets of the wrappers.
        /// </summary>
        public static void ReadProject(string FilePath, ProESTData data, ProESTDefaults defaults)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(FilePath);
            ReadSection(doc.DocumentElement["ProESTData"], data.Data);
            ReadSection(doc.DocumentElement["ProESTDefaults"], defaults.Data);
        }

        private static void ReadSection(XmlElement section, DataSet ds)
        {
            if (section == null || !(section.FirstChild is XmlElement))
                return;
            bool enforce = ds.EnforceConstraints;
            ds.EnforceConstraints = false;
            ds.ReadXml(new XmlNodeReader(section.FirstChild), XmlReadMode.IgnoreSchema);
            ds.EnforceConstraints = enforce;
            ds.AcceptChanges();
        }

        /// <summary>
        /// Window > Start Page: the start page with its new, open and recent choices.
        /// </summary>
        private void startUpToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (objStartUp == null || objStartUp.IsDisposed)
                objStartUp = new StartUp();
            else
                objStartUp.BindRecentProjects();
            objStartUp.MdiParent = this;
            objStartUp.Show();
            objStartUp.BringToFront();
            startUpToolStripMenuItem.Checked = true;
        }
    }
}
