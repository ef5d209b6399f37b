using System;
using System.Collections;   
using System.Windows.Forms;
using System.Drawing;
using System.Diagnostics;
using System.DirectoryServices;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Xml.Serialization;
using System.IO;
using System.IO.Ports;
using System.Net;
using System.Net.Mail;
using System.Data;

using System.Management;
using System.Net.NetworkInformation;



using System.Collections.Generic;

using GARDENIA;

using RCDesigner;


using Microsoft.Reporting.WinForms;




using MelnoNix;



namespace MelnoNix
{
	public partial class ProESTMDI : System.Windows.Forms.Form
	{

        #region BBS



        private void tsmBBSStairCasesAllFloors_Click(object sender, EventArgs e)
        {
            AutoCADUtil AB = new AutoCADUtil();
            MelnoNix.DBOptions.StairCaseSpecRow BeamSpec = (MelnoNix.DBOptions.StairCaseSpecRow)ME.dsReBarOptions.StairCaseSpec.Rows[0];
            MelnoNix.DBOptions.StairCaseSpecRow WallSpec = (MelnoNix.DBOptions.StairCaseSpecRow)ME.dsReBarOptions.StairCaseSpec.Rows[0];
            ArrayList slabTypesList = new ArrayList();

            try
            {

                foreach (MelnoNix.BuildingDBase.StairCaseRow r in ME.dsbuildingDBase.StairCase.Rows)
                {
                    if (r.WReq)
                    {
                        if (!slabTypesList.Contains(r.GP.ToString().Trim()))
                        {
                            slabTypesList.Add(r.GP.ToString().Trim());
                        }

                    }
                }

                string itemName = "StairCase Scheduling";
                double ProjFK = 100;

                HTMLUtil.HTMLFileOpenToWrite(itemName, HTMLUtil.FCBSType.StairCase, ProjFK);
                int g = 0;
                MelnoNix.BuildingDBase.StairCaseRow rbfA = null;

                foreach (string slabType in slabTypesList)
                {
                    DataRow[] MyRowS = ME.dsbuildingDBase.StairCase.Select("GP='" + slabTypesList[g] + "'");
                    for (int i = 0; i < MyRowS.Length; i++)
                    {
                        rbfA = (MelnoNix.BuildingDBase.StairCaseRow)MyRowS[i];
                        try
                        {
                            double Tl = TerrainLib.MathFunctions.GetDistTwoPts2D(rbfA.LINERow.StartPoint, rbfA.LINERow.EndPoint);
                            double Hgt = (rbfA.LT - rbfA.LF);
                            double ang = Math.Atan(Hgt / Tl);
                            double lgth = (Tl) / Math.Cos(ang); 
                            double LW = rbfA.LW;
                            double WSW = rbfA.WSW;
                            double WST = rbfA.WST;
                            double LoF = rbfA.LF;
                            double LoT = rbfA.LT;
                            double FW = rbfA.FW;
                            double Cover = BeamSpec.DC / 1000;
                            double BarDia = Convert.ToDouble(BeamSpec.DistBarDia) / 1000;
                            double StartingSupportBeamWidth = BeamSpec.StartingSupportBeamWidth / 1000;
                            double Spacing = rbfA.Space;

                            //Main Bars Logistics
                            double EffectiveSpan = LW + (Tl) + FW;
                            double NoOfBars = rbfA.MainSpac;
                            int Rank = 10;

                            bool Odd = true;
                            if (i % 2 == 0)
                            {
                                Odd = false;
                            }



                            AB.StairGeometry(rbfA.LINERow.StartPoint, rbfA.LINERow.EndPoint, LoF, LoT, Rank, WST, WSW, LW, FW, Cover, Spacing, BarDia, StartingSupportBeamWidth, EffectiveSpan, rbfA, NoOfBars, Odd, AutoCADUtil.ReportMode.BBS);

                        }

                        catch
                        {
                            throw;
                        }
                    }
                    g++;
                }
                HTMLUtil.HTMLEndTitleWithTableAndBody();
                HTMLUtil.HTMLFileClose();
                if (PEWizard.cMsgBox("File Created !" + System.Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                {
                    Process.Start(HTMLUtil.BBSFilesFolderPath + itemName + ".html");
                }
            }
            catch (Exception ex)
            {
                HTMLUtil.HTMLFileClose();
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        #endregion


        #region Columns_Footings_Walls_Defaults_BBS





        private void tsm3DDetailingStairCaseCurrentFloor_Click(object sender, EventArgs e)
        {
            Stairs3D(true);
        }

        private void tsm3DDetailingStairCaseAllFloors_Click(object sender, EventArgs e)
        {
            Stairs3D(false);
        }

        /// <summary>
        /// Writes the 3D rebar of the flights (of the current floor only, or of all floors) as the
        /// DXF writer does for its staircases: each flight designed, its bars and its solid as
        /// blocks placed on the floor's layer, in "AEC3DReBar_DXF_Staircases.dxf" beside the BBS
        /// files.
        /// </summary>
        private void Stairs3D(bool CurrentFloorOnly)
        {
            try
            {
                SaveFolderPath = SavePath.Substring(0, SavePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1);
                HTMLUtil.BBSFilesFolderPath = DirctoryChecking(SaveFolderPath + "BBS Files\\");
                string FileName = HTMLUtil.BBSFilesFolderPath + "AEC3DReBar_DXF_Staircases.dxf";
                using (ProESTPlus.AECDXFWriter DXF = new ProESTPlus.AECDXFWriter())
                {
                    ProESTPlus.AECDXFWriter.Initialization();
                    foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                    {
                        if (CurrentFloorOnly && fdRow.ID.ToString() != Program.CurrentFloor)
                            continue;
                        string LayerName = "AEC_RebarStairCases_" + fdRow.FN;
                        DXF.WriteDXF_Layers(LayerName, "151");
                        AutoCADUtil.StairCaseDesign(fdRow.GetStairCaseRows(), null, HTMLUtil.BBSFilesFolderPath, "AEC3DReBar_DXF_Staircases", DXF, LayerName, false);
                    }
                    DXF.WriteDXF(FileName);
                }
                PEWizard.iMsgBox("DXF file written to " + FileName);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }
        #endregion BBS




        #region AddEntities


        private void tsmMembersAddColumn_Click(object sender, System.EventArgs e)
        {
            #region Column

            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow FD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.DrawGeneralColumns(ref Program.objACAD, FD, 0, "General", "General Columns");
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }

            #endregion


        }


        private void tsmMembersAddFooting_Click(object sender, System.EventArgs e)
        {
            #region Footing
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.AddFootings(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
            #endregion
        }


        private void tsmMembersAddBeam_Click(object sender, System.EventArgs e)
        {
            #region Beam
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.DrawExtraBeams(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
            #endregion

        }

        private void tsmMembersAddWall_Click(object sender, System.EventArgs e)
        {
            #region Wall

            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.DrawExtraWalls(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }

            #endregion

        }


        private void tsmMembersAddSlab_Click(object sender, System.EventArgs e)
        {
            #region Slab
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow FD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                AutoCADUtil.AddSlab(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint, FD);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }

            #endregion

        }


        private void tsmMembersAddStairCase_Click(object sender, System.EventArgs e)
        {
            #region StairCase
            try
            {

                BuildingDBase.FDRow FD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.AddStairCase(ref Program.objACAD, FD);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }

            #endregion

        }
        #endregion



        #region Panel_Specification


        private void tsmSpecificationsBeams_Click(object sender, EventArgs e)
        {
            RebarBeamSpecs();
        }

        protected internal static void RebarBeamSpecs()
        {
            RebarBeamSpecs RBDP = new RebarBeamSpecs();
            RBDP.ShowDialog();
        }

        private void tsmSpecificationsSlabs_Click(object sender, EventArgs e)
        {
            RebarSlabSpecs();
        }

        protected internal static void RebarSlabSpecs()
        {
            RebarSlabSpecs RDP = new RebarSlabSpecs();
            RDP.ShowDialog();
        }


        private void tsmSpecificationsColumns_Click(object sender, EventArgs e)
        {
            RebarColumnSpecs();
        }

        protected internal static void RebarColumnSpecs()
        {
            RebarColumnSpecs RCP = new RebarColumnSpecs();
            RCP.ShowDialog();
        }


        private void tsmSpecificationsFootings_Click(object sender, EventArgs e)
        {
            RebarFootingsSpecs();
        }

        protected internal static void RebarFootingsSpecs()
        {
            RebarFootingSpecs RFP = new RebarFootingSpecs();
            RFP.ShowDialog();
        }

        private void tsmSpecificationsGeneral_Click(object sender, EventArgs e)
        {
            RebarGeneralSpecs RGP = new RebarGeneralSpecs();
            RGP.ShowDialog();
        }

        private void tsmSpecificationsMaterails_Click(object sender, EventArgs e)
        {
            RebarMaterialsSpecs();
        }

        protected internal static void RebarMaterialsSpecs()
        {
            RebarMaterialsSpecs RMS = new RebarMaterialsSpecs();
            RMS.ShowDialog();
        }



        protected internal static void RebarStairCaseSpecs()
        {
            RebarStairCaseSpecs RCS = new RebarStairCaseSpecs();
            RCS.ShowDialog();
        }

        private void tsmSpecificationsLoadingsLiveLoadingsFloors_Click(object sender, EventArgs e)
        {
            LiveLoadsDetails LLP = new LiveLoadsDetails(LiveLoadsDetails.LLoad.Floors);
            LLP.ShowDialog();
        }

        private void tsmSpecificationsLoadingsLiveLoadingsRoofs_Click(object sender, EventArgs e)
        {
            LiveLoadsDetails LLP = new LiveLoadsDetails(LiveLoadsDetails.LLoad.Roofs);
            LLP.ShowDialog();
        }

        private void tsmSpecificationsLoadingsLiveLoadingsParapets_Click(object sender, EventArgs e)
        {
            LiveLoadsDetails LLP = new LiveLoadsDetails(LiveLoadsDetails.LLoad.parapets);
            LLP.ShowDialog();
        }

        private void tsmSpecificationsLoadingsDeadLoadingsBuildingMaterials_Click(object sender, EventArgs e)
        {
            DeadLoadsDetalis DLD = new DeadLoadsDetalis(DeadLoadsDetalis.DLoad.BuildingMaterials);
            DLD.ShowDialog();
        }

        private void tsmSpecificationsLoadingsDeadLoadingsBuildingParts_Click(object sender, EventArgs e)
        {
            DeadLoadsDetalis DLD = new DeadLoadsDetalis(DeadLoadsDetalis.DLoad.BuildingPartsComponents);
            DLD.ShowDialog();
        }

        private void tsmSpecificationsLoadingsDeadLoadingsStores_Click(object sender, EventArgs e)
        {
            DeadLoadsDetalis DLD = new DeadLoadsDetalis(DeadLoadsDetalis.DLoad.StoreMiscMaterials);
            DLD.ShowDialog();
        }
        #endregion


        #region Advance




        private void tsmStairCase_Click(object sender, EventArgs e)
        {
            LoadAutoCAD();
            BuildingDBase.FDRow FD = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

            BuildingDBase.StairCaseRow rbfA = null;
            ArrayList slabTypesList = new System.Collections.ArrayList();

            foreach (MelnoNix.BuildingDBase.StairCaseRow r in FD.GetStairCaseRows())
            {

                if (r.WReq)
                {
                    if (!slabTypesList.Contains(r.GP.ToString().Trim()))
                    {
                        slabTypesList.Add(r.GP.ToString().Trim());
                    }

                }
            }
            // The storey's staircase layer and step colour, as the active storey's staircases take them.
            AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
            AutoCADUtil.ManagerLayer(ref Program.objACAD, FD.FN + "_StairCase", Autodesk.AutoCAD.Interop.Common.AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);
            Program.objACAD.ActiveDocument.ActiveLayer = Program.objACAD.ActiveDocument.Layers.Item("AEC_" + FD.FN + "_StairCase");
            Autodesk.AutoCAD.Interop.Common.AcadAcCmColor acColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)Program.objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + Program.objACAD.Version.ToString().Substring(0, Program.objACAD.Version.ToString().IndexOf(".")));
            acColor.SetRGB(230, 230, 230);
            int g = 0;
            foreach (string slabType in slabTypesList)
            {
                DataRow[] MyRowS = ME.dsbuildingDBase.StairCase.Select("GP='" + slabTypesList[g] + "' and FID='" + Program.CurrentFloor + "'");


                for (int i = 0; i < MyRowS.Length; i++)
                {
                    rbfA = (MelnoNix.BuildingDBase.StairCaseRow)MyRowS[i];
                    try
                    {
                        // One flight as StairCaseDivide extrudes it: whole risers of at most the
                        // DT row's RZR over LT - LF, a step block per riser up the flight line,
                        // then the waist slab (top at the step line) along that line.
                        AutoCADUtil.MakeBlock_Step(ref Program.objACAD, acColor, rbfA.SCN);
                        rbfA.R = Math.Round((rbfA.LT - rbfA.LF) / (Math.Round((rbfA.LT - rbfA.LF) / Convert.ToDouble(ME.dsbuildingDBase.DT.Rows[0]["RZR"]), 0) + 1), 5);
                        double Risers = (rbfA.LT - rbfA.LF) / rbfA.R;
                        rbfA.T = rbfA.FL / Risers;
                        double[] Pt = { rbfA.LINERow.SX, rbfA.LINERow.SY, rbfA.LF };
                        Autodesk.AutoCAD.Interop.Common.AcadLine lnStair = Program.objACAD.ActiveDocument.ModelSpace.AddLine(Pt, new double[] { rbfA.LINERow.EX, rbfA.LINERow.EY, rbfA.LT });
                        for (int k = 0; k < Convert.ToInt32(Risers); k++)
                        {
                            AutoCADUtil.AddBlock_step(ref Program.objACAD, Pt, rbfA.SCN, rbfA.FW, rbfA.T, rbfA.R, lnStair.Angle - Math.PI / 2);
                            Pt[0] += rbfA.T * Math.Cos(lnStair.Angle);
                            Pt[1] += rbfA.T * Math.Sin(lnStair.Angle);
                            Pt[2] += rbfA.R;
                        }
                        Autodesk.AutoCAD.Interop.Common.AcadRegion Waist;
                        AutoCADUtil.regionAddFromWH(ref Program.objACAD, rbfA.WSW, rbfA.WST, out Waist, Program.TopLeftPoint);
                        double[] Centroid = (double[])Waist.Centroid;
                        Pt = new double[] { rbfA.LINERow.SX, rbfA.LINERow.SY, rbfA.LF - rbfA.WST / 2 };
                        Waist.Move(new double[] { Centroid[0], Centroid[1], 0 }, Pt);
                        AutoCADUtil.RotRegAbtXYZ(ref Program.objACAD, Pt, ref Waist, lnStair.Angle);
                        Program.objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(Waist, lnStair);
                        Waist.Delete();
                    }
                    catch (Exception err)
                    {
                        System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                        ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
                    }
                }
                g++;
            }
        }

        private void tsmImportFiles_Click(object sender, EventArgs e)
        {
            Browser bf = new Browser();
            bf.ShowDialog();
        }



        private void tsmProjectOptions_Click(object sender, EventArgs e)
        {
            Options Op = new Options();
            Op.ShowDialog();
        }


        private void testToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                BuildingDBase.SLABRow SR = ProESTMDI.ME.dsbuildingDBase.SLAB.FindByID(LevelManager.CurSlabID);
                AutoCADUtil.SlabCrossSection(AutoCADUtil.ReportMode.CAD2D, SR);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        #endregion


        #region Design_StairCase



        private void tsmSpecificationsStairCase_Click(object sender, EventArgs e)
        {
            RebarStairCaseSpecs();
        }

        private void tsmSpecificationsGeometryLimitations_Click(object sender, EventArgs e)
        {
            RebarGeometrySpecs RCG = new RebarGeometrySpecs();
            RCG.ShowDialog();
        }




        private void tsmDesignStairCase_Click(object sender, EventArgs e)
        {
            try
            {
                RebarStairCaseDesign RC = new RebarStairCaseDesign();
                MelnoNix.BuildingDBase.StairCaseRow AcB = (MelnoNix.BuildingDBase.StairCaseRow)ME.dsbuildingDBase.StairCase.Rows[0];
                RC.DesignStairCaseHTML(AcB, AutoCADUtil.ReportMode.Design, true);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }


        }
        #endregion DefineToBOM




        #region OpenSavePrint
        #region File Handling



        public static void SlabDesign()
        {
            try
            {
                if (LevelManager.dgvCurrent.SelectedCells.Count > 0)
                {
                    BuildingDBase.SlabPitsRow AcB = (BuildingDBase.SlabPitsRow)ProESTMDI.ME.dsbuildingDBase.SlabPits.Select("FID=" + Program.CurrentFloor + " AND SID=" + LevelManager.CurSlabID + " AND SPID=" + LevelManager.CurSlabPitID)[0];
                    string itemName = "Slab Design (" + AcB.SPN + ")";

                    HTMLUtil.HTMLFileOpenToWriteForDesigns(itemName, HTMLUtil.FCBSType.Slabs);

                    AutoCADUtil.DesignSlabIsolated(AcB, AutoCADUtil.SlabType.All);

                    HTMLUtil.HTMLFileClose();
                    if (PEWizard.cMsgBox("Done! Do you want to Open?") == DialogResult.Yes)
                    {
                        Process.Start(HTMLUtil.BBSFilesFolderPath + itemName + ".html");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("You are nothing selected on the grid, please select proper row");
                }
            }


            catch
            {
                PEWizard.wMsgBox("Panels are not Generated.");
            }
        }





        private void tsmProjectNewImportFromDXF_Click(object sender, EventArgs e)
        {
            try
            {
                ImportFromDXF Dxf = new ImportFromDXF();
                Dxf.ShowDialog();
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void tsmProjectMailInfo_Click(object sender, EventArgs e)
        {
            MailInfo frm = new MailInfo();
            frm.ShowDialog();
        }

        private void tsmProjectOpenContainingFolder_Click(object sender, EventArgs e)
        {
            try
            {
                string argument = string.Format("/e, /select, \"{0}\"", SavePath);
                ProcessStartInfo info = new ProcessStartInfo();
                info.FileName = "explorer";
                info.Arguments = argument;
                Process.Start(info);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
        }



        protected internal void BindRecentProjects()
        {
            string CommonXmlPathRecentFiles = strApplicationPath + "RecentFiles.xml";


            DirectoryInfo directory = new DirectoryInfo(strApplicationPath + "Sample Projects");

            try
            {
                if (System.IO.File.Exists(CommonXmlPathRecentFiles))
                {
                    DataSet dsRecentFiles = new DataSet();
                    dsRecentFiles.ReadXml(CommonXmlPathRecentFiles);

                    DataView view1 = dsRecentFiles.Tables[0].DefaultView;

                    ToolStripItem tsiTemp = null;
                    this.tsmProjectRecentFiles.DropDownItems.Clear();


                    foreach (DataRowView drv in view1)
                    {
                        tsiTemp = new System.Windows.Forms.ToolStripButton();
                        tsiTemp.ImageTransparentColor = System.Drawing.Color.Black;

                        tsiTemp.Name = "tsm" + drv["FileName"].ToString().Trim();
                        tsiTemp.Text = drv["FilePath"].ToString().Trim();
                        tsiTemp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
                        tsiTemp.Font = new System.Drawing.Font("Verdana", 7, System.Drawing.FontStyle.Regular);
                        this.tsmProjectRecentFiles.DropDownItems.Add(tsiTemp);
                        tsiTemp.Click += new EventHandler(tsmProjectRecentProjectsItem_Click);
                    }
                }
                else
                {
                    this.tsmProjectRecentFiles.DropDownItems.Clear();
                    DataSet dsRecentFiles = CreateRecentFileXml();



                    FileInfo[] objects = directory.GetFiles();
                    ToolStripItem tsiTemp = null;
                    foreach (FileInfo my in objects)
                    {
                        if (my.Name.Contains(".3rb"))
                        {
                            tsiTemp = new System.Windows.Forms.ToolStripButton();

                            tsiTemp.Name = "tsm" + my.Name.Replace(".3rb", "");
                            tsiTemp.Text = my.FullName.ToString();
                            tsiTemp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
                            tsiTemp.Font = new System.Drawing.Font("Verdana", 7, System.Drawing.FontStyle.Regular);
                            this.tsmProjectRecentFiles.DropDownItems.Add(tsiTemp);
                            tsiTemp.Click += new EventHandler(tsmProjectRecentProjectsItem_Click);

                            // Add to Crate Recent File 
                            try
                            {
                                DataRow dr = dsRecentFiles.Tables[0].NewRow();
                                dr["File"] = (dsRecentFiles.Tables[0].Rows.Count + 1).ToString();
                                dr["FileName"] = "       " + my.Name.Replace(".3rb", "");
                                dr["FilePath"] = my.FullName.ToString();
                                dsRecentFiles.Tables[0].Rows.Add(dr);
                                dsRecentFiles.Tables[0].AcceptChanges();
                            }
                            catch { }
                            // Add to Crate Reecnet File - End
                        }
                    }
                    dsRecentFiles.WriteXml(CommonXmlPathRecentFiles);
                }
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }

        }

        private void tsmProjectRecentProjectsItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (SavePath != "")
                {
                    System.Windows.Forms.Form[] childArray = MdiChildren;
                    foreach (System.Windows.Forms.Form Me in childArray)
                    {
                        Me.Close();
                    }
                    ME.dsbuildingDBase = new BuildingDBase();
                    try
                    {
                        if (Program.objACAD != null)
                        {
                            Program.objACAD.Quit();
                            Program.objACAD = null;
                        }
                    }
                    catch { }
                    dsbuildingDBase = new BuildingDBase();
                    SavePath = string.Empty;
                }

                tsItm = (ToolStripItem)sender;
                OpenProject(tsItm.Text);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void OpenProject(string Path)
        {
            string CommonXmlPathRecentFiles = "";
            FileInfo fileInfo = new FileInfo(Path);
            if (fileInfo.Exists)
            {
                ME.OpenFile(Path);
            }
            else
            {
                System.Data.DataSet dsRecentFiles = new DataSet();
                CommonXmlPathRecentFiles = Application.StartupPath + "\\RecentFiles.xml";
                dsRecentFiles.ReadXml(CommonXmlPathRecentFiles);
                //Delete Recent Files In Case Ecxeptionc - Start
                try
                {
                    foreach (DataRow da in dsRecentFiles.Tables[0].Rows)
                    {
                        if (Path.ToString() == da["FilePath"].ToString())
                        {
                            dsRecentFiles.Tables[0].Rows.Remove(da);
                            break;
                        }
                    }
                }
                catch { }
                // Delete Recent Files In Case - Exception - End
                PEWizard.iMsgBox("File not found. file may be deleted or corrupted.");
                dsRecentFiles.WriteXml(CommonXmlPathRecentFiles);
                BindRecentProjects();

            }

        }


        #endregion File Handling
        #endregion Providigs_Loadings



        private void tsmSpecificationsColorsAndSolids_Click(object sender, EventArgs e)
        {
            RebarColors rp = new RebarColors();
            rp.ShowDialog();
        }










        #region Design
        #region Panels_Properties_Temperature_SteelReinforcementMain
        #endregion Panels_Properties_Temperature_MainRein
        #endregion Design

        #region NotUsing


















        #region Report
























        #endregion






        private void tsmBBSFootings_Click(object sender, EventArgs e)
        {
            #region Footings


            try
            {
                AutoCADUtil.FootingsGeometry(AutoCADUtil.ReportMode.BBS, AutoCADUtil.FootingView.CrossSection);
            }
            catch (Exception err)
            {
                System.Reflection.MethodBase Mb = System.Reflection.MethodInfo.GetCurrentMethod();
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + Mb.Name.ToString() + ", Time : " + DateTime.Now);
            }
            #endregion




        }



            #endregion NotUsing




        #region NotImplemented

        private void dDToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DuctileDetailing DD = new DuctileDetailing();
            DD.ShowDialog();
        }


        #endregion NotImplemented




    }
}
