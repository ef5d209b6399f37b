/*
 * Checks that a project survives a save and a read-back, and that a close whose save fails leaves
 * the project open. The first test points the static application path at a new temporary folder.
 * It then fills a building row and an option, saves twice, reopens the drawing through
 * LoadAutoCAD, reads the file into new data sets and checks the recent-files list. It restores the
 * static path and the AutoCAD handle in finally, because every test in the process shares them.
 * The second test swaps the static message-box hook for set answers.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    public class ProjectTests
    {
        [Fact]
        public void ASavedProjectReadsBackWithItsBuildingAndDefaultsAndIsRecentOnce()
        {
            // The folder name ends in a separator because file names are joined straight onto it,
            // as in dir + "Tower.3rb" and dir + "RecentFiles.xml" below.
            string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            string saved = ProESTMDI.strApplicationPath;
            ProESTMDI.strApplicationPath = dir;
            try
            {
                string path = dir + "Tower.3rb";
                using (var mdi = new ProESTMDI())
                {
                    BuildingDBase.FDRow fd = mdi.dsbuildingDBase.FD.NewFDRow();
                    fd.FN = "Ground";
                    fd.SP = 3.2;
                    mdi.dsbuildingDBase.FD.AddFDRow(fd);
                    mdi.dsDefaults.Options[0].Decimals = 2;
                    // A live AutoCAD application draws a 5 m line, and its handle is kept so the
                    // same entity can be looked up once the drawing is reopened.
                    Program.objACAD = new AcadApplication();
                    string h = Program.objACAD.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 5, 0, 0 }).Handle;
                    mdi.SavePath = path;
                    mdi.Save();
                    // A second save of an unchanged project must still succeed and must not add a
                    // second recent entry, which the row count of 1 below checks.
                    mdi.Save();
                    Assert.False(mdi.dsbuildingDBase.HasChanges());
                    // FileName is the saved path's name without folder or extension, so dir +
                    // "Tower.3rb" gives "Tower".
                    Assert.Equal("Tower", mdi.FileName);
                    // With the handle cleared, the line found below has to come from the reopened
                    // drawing, not from the instance that drew it.
                    Program.objACAD = null;
                    ProESTMDI.LoadAutoCAD(); // opens Tower.dwg as the program does
                    Assert.IsType<AcadLine>(Program.objACAD.ActiveDocument.HandleToObject(h));
                }

                var data = new ProESTData();
                var defaults = new ProESTDefaults();
                ProESTMDI.ReadProject(path, data, defaults);
                Assert.Equal("Ground", data.Data.FD[0].FN);
                Assert.Equal(3.2, data.Data.FD[0].SP);
                // The test adds no bar marks, yet the read-back data is expected to hold 36.
                Assert.Equal(36, data.Data.BarMark.Count);
                Assert.Equal(2, defaults.Data.Options[0].Decimals);

                var recent = new DataSet();
                recent.ReadXml(dir + "RecentFiles.xml");
                Assert.Equal(1, recent.Tables[0].Rows.Count);
                Assert.Equal(path, recent.Tables[0].Rows[0]["FilePath"]);
            }
            finally
            {
                ProESTMDI.strApplicationPath = saved;
                Program.objACAD = null;
            }
        }

        [Fact]
        public void CloseWhoseSaveFailsKeepsTheProjectOpen()
        {
            // The previous hook is kept so it can be restored in finally.
            var ask = PEWizard.Show;
            // Yes to close and to save, OK to the box that tells the save failed.
            PEWizard.Show = (m, c, b, i) => b == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.Yes;
            try
            {
                using (var mdi = new ProESTMDI())
                {
                    mdi.Show();
                    BuildingDBase.FDRow fd = mdi.dsbuildingDBase.FD.NewFDRow();
                    fd.FN = "Ground";
                    mdi.dsbuildingDBase.FD.AddFDRow(fd);
                    mdi.ShowBuildingWindow();
                    // The project's folder is not there, so the save fails.
                    mdi.SavePath = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N"), "Tower.3rb");
                    // The reference is kept so Assert.Same can show that Close did not put a new
                    // building data set in place of the unsaved one.
                    BuildingDBase building = mdi.dsbuildingDBase;
                    MainMenu.Click(mdi, "Project > Close");
                    Assert.Same(building, mdi.dsbuildingDBase);
                    Assert.True(mdi.dsbuildingDBase.HasChanges());
                }
            }
            finally
            {
                PEWizard.Show = ask;
            }
        }
    }
}
