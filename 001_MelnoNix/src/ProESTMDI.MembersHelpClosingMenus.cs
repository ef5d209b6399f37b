/*
 * Menu, toolbar and form-closing handlers for the main MDI window, each acting on the active
 * LevelManager child, on the shared AutoCAD session held in Program, or on report and help
 * viewers. Most drawing handlers first call AutoCADUtil.SetONScreenWindow, which fills
 * Program.TopLeftPoint and Program.BottomRightPoint by reference, and then pass those points or
 * the current floor's FD row to an AutoCADUtil routine. The extrude handlers also call LoadAutoCAD
 * and often Top_View first, then report the result through PEWizard.iMsgBox. Nearly every handler
 * catches any exception and sends it to ErrorSystem.TraceService with the method name and local
 * time instead of rethrowing, so a failed command leaves the window running. On closing, the form
 * mails and deletes the error log when a DNS lookup succeeds, and trial builds may show a feedback
 * dialog.
 */
using System;
using System.Windows.Forms;
using System.Reflection;
using System.IO;
using System.Net;
using MelnoNix.Properties;
using MelnoNix.Security;

namespace MelnoNix
{
    public partial class ProESTMDI : System.Windows.Forms.Form
    {
        private void tsmMembersColumnCapitals_Click(object sender, EventArgs e)
        {
            try
            {
                // The cast throws InvalidCastException when the active child is another form type,
                // and the next call throws NullReferenceException when no child is open; either
                // case only ends up in the trace log. Unlike the other member handlers, this one
                // does not recolour a LevelManager button first.
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                LEV.sdColumnCpitals();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void tsmMembersOuterWalls_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                // Walls, openings, slab and staircase all recolour a LevelManager button before
                // calling its matching sd method; both outer and inner walls highlight the same
                // btnWalls button.
                ChangeButtonColors(LEV.btnWalls);
                LEV.sdOuterWalls();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void tsmMembersWalls_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                ChangeButtonColors(LEV.btnWalls);
                LEV.sdInnerWalls();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void tsmMembersOpenings_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                ChangeButtonColors(LEV.btnDoors);
                LEV.sdOpenigs();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void tsmMembersSlab_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                ChangeButtonColors(LEV.btnSlab);
                LEV.sdSlab();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void tsmMembersStairCase_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                ChangeButtonColors(LEV.btnStairCase);
                LEV.sdStairCase();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void indexToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Both help-index and search pages come from the help file that the hpProEST
            // HelpProvider points at; the empty string supplies no keyword.
            Help.ShowHelp(this, hpProEST.HelpNamespace, HelpNavigator.Index, "");
        }

        private void searchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Help.ShowHelp(this, hpProEST.HelpNamespace, HelpNavigator.Find, "");            
        }

        private void contentsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The folder is cut from the executable path up to and including its last backslash,
            // so an executable at Tools\Est.exe yields Tools\ProEST.chm. There is no try block
            // here, so a failure to start the file escapes this handler.
            System.Diagnostics.Process.Start(System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOf(@"\") + 1) + "ProEST.chm");            
        }

        private void licenseAgreementToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // StartupPath has no trailing separator, which is why the backslash is added
                // before EULA.rtf; the shell opens the file with whatever program is registered
                // for .rtf, and the returned Process is not used further.
                System.Diagnostics.Process App = System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath + @"\EULA.rtf");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void helpToolStripButton_Click(object sender, EventArgs e)
        {
            // Same path logic as the Contents menu item, so the toolbar button and the menu open
            // the same .chm.
            System.Diagnostics.Process.Start(System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOf(@"\") + 1) + "ProEST.chm");            
        }

        private void ProESTMDI_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // The error log is handled on every close, before the trial check, so full and
                // trial builds both send or trim the log.
                SendErrorLogMail();
                // Only a trial build with FlgClose set goes on to the feedback dialog; in every
                // other case the close proceeds without any change to e.Cancel.
                if (!Program.is_trial || FlgClose == false)
                    return;
                Feedback fd = new Feedback();
                if (fd.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                {                    
                    // Cancel is set to false only on an OK result; any other result leaves
                    // e.Cancel at whatever value it already had.
                    e.Cancel = false;
                }
                // Clearing the flag means a later FormClosing in the same run skips the dialog
                // unless something sets FlgClose again.
                FlgClose = false;
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);                
            }
        }

        private void SendErrorLogMail()
        {
            try
            {
                // Rows[0] throws when the MailInfo table is empty, and the outer catch then ends
                // the method silently, so the log is neither sent nor deleted.
                DBOptions.MailInfoRow dr = (DBOptions.MailInfoRow)(ME.dsReBarOptions.MailInfo.Rows[0]);
                // The file name is appended with no separator, so strApplicationPath must already
                // end with one.
                string path = strApplicationPath + "ErrorLog.txt";
                FileInfo fi = new FileInfo(path);

                if (fi.Exists)
                {
                    // With a connection the log is read, sent and deleted; without one it is kept
                    // unless it has grown too large.
                    if (isConnected())
                    {
                        string txt = ""; 
                        string temp = "";
                        // The machine name is the second value sent with the log, next to the
                        // product setting.
                        string product = Environment.MachineName;                     
                        try
                        {
                            // Lines are read one at a time and joined with Environment.NewLine, so
                            // the text always ends with a newline and the original line endings
                            // are normalised; a three-line log becomes three lines, each followed
                            // by NewLine.
                            using (StreamReader sr = new StreamReader(path))
                            {
                                temp = sr.ReadLine();
                                while (temp != null)
                                {
                                    string str = temp;
                                    txt = txt + str + Environment.NewLine;
                                    temp = sr.ReadLine();
                                }
                            }

                             GARDENIASecurity chk = new GARDENIASecurity();
                             // The inner catch swallows both read and send failures, so execution
                             // still reaches the Delete below even when nothing was sent.
                             chk.GARDENIAAppsLogMailAsync(Settings.Default.Product, product, txt);
                           
                        }
                        catch { }

                        // The log is removed after each connected close, whether or not the send
                        // step threw, so the next run starts a fresh file.
                        fi.Delete();
                    }
                    else
                    {
                        // 5242880 bytes is 5 x 1024 x 1024; an offline log is kept and allowed to
                        // grow until it reaches that size, then deleted unsent.
                        if (fi.Length >= 5242880)///5MB
                            fi.Delete();
                    }
                }
                fi = null;
            }
            catch { }
        }

        /// <summary>
        /// Connectivity is judged only by whether a DNS lookup of a public host name returns an
        /// address; no HTTP request or mail connection is tried.
        /// </summary>
        public static bool isConnected()
        {
            try
            {
                string Url = "www.google.com";
                IPAddress[] host = Dns.GetHostAddresses(Url);
                if (host[0].ToString().Length > 6)
                    return true;                
            }
            catch
            { }
            return false;
        }

        private void tsmViewToolBarProject_Click(object sender, EventArgs e)
        {          
            // Each View toggle copies the menu item's Checked value, as it stands when Click
            // fires, onto the matching toolbar's visibility.
            tbProject.Visible = tsmViewToolBarProject.Checked;
        }

        private void tsmViewToolBarStoreyData_Click(object sender, EventArgs e)
        {            
            tbStoreyData.Visible = tsmViewToolBarStoreyData.Checked;
        }

        private void draw3DToolStripMenuItem_Click(object sender, EventArgs e)
        {
            tbDraw3D.Visible = draw3DToolStripMenuItem.Checked;
        }

        private void allStoreysToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // AutoCAD is loaded before the window points are set because SetONScreenWindow and
                // the draw routines all work through Program.objACAD.
                LoadAutoCAD();                
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    // Column capitals are drawn storey by storey, once for each row in the FD
                    // table, passing that storey's ID; the message appears only when at least one
                    // storey exists.
                    foreach (BuildingDBase.FDRow rwFD in ME.dsbuildingDBase.FD.Rows)                    
                    {
                        AutoCADUtil.Draw3DCaps(ref Program.objACAD, rwFD.ID);
                    }
                    BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    PEWizard.iMsgBox(Program.Version + " extrudes all column capitals on AutoCAD drawing editor for all storey.");
                }
                else
                {
                    PEWizard.iMsgBox("No storeys found to extrudes column capitals on AutoCAD drawing editor.");                    
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void activeStoreyToolStripMenuItem_Click_1(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();               
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // Only the current floor is drawn. If FindByID finds no row, the capitals are
                // still drawn, and the null row then throws on tem.FN, so the message is replaced
                // by a trace entry.
                AutoCADUtil.Draw3DCaps(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor));
                BuildingDBase.FDRow tem = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all column capitals on AutoCAD drawing editor for " + tem.FN + " storey.");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void controlToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Checking the child's Name first means another form type is skipped quietly
                // instead of failing the cast; with no active child the Name access throws and is
                // traced.
                if (this.ActiveMdiChild.Name == "LevelManager")
                {
                    LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                    // The direction is passed as a string and as written: DOWN and UP are upper
                    // case while the third handler passes All.
                    LEV.ControlDownCopy("DOWN");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void controlUpToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ActiveMdiChild.Name == "LevelManager")
                {
                    LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                    LEV.ControlDownCopy("UP");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void controlAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ActiveMdiChild.Name == "LevelManager")
                {
                    LevelManager LEV = (LevelManager)(this.ActiveMdiChild);
                    LEV.ControlDownCopy("All");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void addColumnToolStripMenuItem_Click(object sender, EventArgs e)
        {

        }

        private void addHelicalstaircaseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // This item draws through DrawRamp with the current floor's FD row and the freshly
                // set window corners, not through the Ramp dialog used by the Add Ramp item.
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow ramp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.DrawRamp(ref Program.objACAD, ramp, Program.TopLeftPoint, Program.BottomRightPoint);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void summeryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The login check comes before the try block, so a user who is not logged in gets no
            // report and no trace entry.
            if (!UserLoginCk)
                return;

            try
            {
                // CurrentReport is a shared field written just before the Reports window is built;
                // each report handler overwrites it, so only the last assignment is current.
                CurrentReport = "MelnoNix.AreaBasedItemsSummary.rdlc";
                Reports rpt = new Reports(true);
                rpt.Show();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void reinforcementToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Here the login check sits inside the try, but its effect is the same: an early
                // return with nothing shown.
                if (!UserLoginCk)
                    return;

                CurrentReport = "MelnoNix.SteelBasedItems.rdlc";
                Reports rpt = new Reports(true);
                rpt.Show();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// LoginDisable and LoginEanable flip the same two top-level menus together, so the
        /// start-up and window menus are always switched as a pair.
        /// </summary>
        public void LoginDisable()
        {
            startUpToolStripMenuItem.Enabled = false;
            windowToolStripMenuItem.Enabled = false;
        }

        public void LoginEanable()
        {
            startUpToolStripMenuItem.Enabled = true;
            windowToolStripMenuItem.Enabled = true;
        }

        private void addRampToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // Window points are set first so they are ready in Program while the modal Ramp
                // dialog is open; the handler waits until that dialog closes.
                Ramp fd = new Ramp();
                fd.ShowDialog();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void addDiapharmRetWallToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The same AddDiaphram routine is reached with the text Diaphragm, together with
                // the window corners that have just been set.
                AutoCADUtil.AddDiaphram(ref Program.objACAD, "Diaphragm", Program.TopLeftPoint, Program.BottomRightPoint);

            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// This handler does not call SetONScreenWindow. It uses whatever window points were last
        /// stored in Program; an exception (the pick cancelled with Esc) is traced as in the
        /// diaphragm wall handler.
        /// </summary>
        private void addRetaingWallToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.AddDiaphramRetain(ref Program.objACAD, "Retaining Wall", Program.TopLeftPoint, Program.BottomRightPoint);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void diaphramToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Diaphragm walls are extruded for the whole drawing with no storey argument, and
                // unlike the piles and ramp extrusions no Top_View call comes before it.
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Draw3DDiaphram(ref Program.objACAD);
                PEWizard.iMsgBox(Program.Version + " extrudes all Diaphragm walls on AutoCAD drawing editor.");                
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void addPilesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // Adding piles takes the freshly set window corners but no storey row, whereas
                // slab and column caps also pass the current floor.
                AutoCADUtil.AddPiles(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void pilesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The view is switched to top before the piles are extruded, matching the capitals
                // and ramp extrusions.
                AutoCADUtil.Top_View(ref Program.objACAD);
                AutoCADUtil.Draw3DPiles(ref Program.objACAD);
                PEWizard.iMsgBox(Program.Version + " extrudes all Piles  on AutoCAD drawing editor.");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void activeStoreyToolStripMenuItem4_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The storey row is looked up before any drawing, so an unknown CurrentFloor makes
                // GetRampRows throw and nothing is extruded.
                BuildingDBase.FDRow rwFD = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.Top_View(ref Program.objACAD);                
                BuildingDBase.RampRow[] Rows = rwFD.GetRampRows();
                for (int i = 0; i < Rows.Length; i++)
                {                    
                    BuildingDBase.RampRow rwCB = Rows[i];
                    // Only ramps marked Required are drawn, and each drawn ramp writes the value
                    // returned by DrawRamp into its Qty column, which changes the dataset row.
                    if (rwCB.Required)
                    {
                        // A ramp with a LINERow uses the straight-line overload; every other ramp
                        // falls to the ARCRow overload, which takes extra constant arguments, 50
                        // and two zeros.
                        if (rwCB.LINERow != null)
                        { 
                            rwCB.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rwCB.LINERow, rwCB.RW, rwCB.RT, rwCB.LF, rwCB.LT, Program.TopLeftPoint);
                        }
                        else
                            rwCB.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rwCB.ARCRow, rwCB.RW, 50, rwCB.RT, rwCB.LF, rwCB.LT, 0, 0, Program.TopLeftPoint);
                    }
                }
                PEWizard.iMsgBox(Program.Version + " extrudes ramp on AutoCAD drawing editor for " + rwFD.FN + " storey.");                
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void allStoreysToolStripMenuItem5_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // All ramps in the Ramp table are visited regardless of storey, using the same
                // Required filter, overload choice and Qty write-back as the single-storey
                // handler.
                foreach (BuildingDBase.RampRow rwCB in ME.dsbuildingDBase.Ramp.Rows)
                {
                    if (rwCB.Required)
                    {
                        if (rwCB.LINERow != null)
                        {
                            rwCB.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rwCB.LINERow, rwCB.RW, rwCB.RT, rwCB.LF, rwCB.LT, Program.TopLeftPoint);
                        }
                        else
                            rwCB.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rwCB.ARCRow, rwCB.RW, 50, rwCB.RT, rwCB.LF, rwCB.LT, 0, 0, Program.TopLeftPoint);
                    }
                }
                PEWizard.iMsgBox(Program.Version + " extrudes all ramps on AutoCAD drawing editor for all storeys.");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
            
        }
        
        private void addSlabToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The slab is added to the current floor's FD row; a missing row is passed on as
                // null to AddSlab.
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.AddSlab(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint, temp);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void addColumncapsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // Column caps follow the same pattern as slabs: window corners plus the current
                // floor's row.
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.AddCaps(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint, temp);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }        

        private void summaryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The volume summary report is guarded by the same login check as the other reports,
            // placed before the try.
            if (!UserLoginCk)
                return;
            try
            {
                CurrentReport = "MelnoNix.VolumeSummary.rdlc";
                Reports rpt = new Reports(true);
                rpt.Show();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void architecturalColumnsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                // Architectural, tapered, general and slanted columns each call their own
                // AutoCADUtil routine with the current floor row, a 0 argument and a pair of name
                // strings; only those strings and the routine differ between the four handlers.
                AutoCADUtil.DrawArchitecturalColumns(ref Program.objACAD, temp, 0, "Architectural", "Architectural Columns");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void taperedColumnsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.DrawTaperedColumns(ref Program.objACAD, temp, 0, "Tapered", "Tapered Columns");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void generalColumnsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.DrawGeneralColumns(ref Program.objACAD, temp, 0, "General", "General Columns");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        private void slantedColumnsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                BuildingDBase.FDRow temp = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.DrawSlantedColumns(ref Program.objACAD, temp, 0, "Slanted", "Slanted Columns");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }
    }
}
