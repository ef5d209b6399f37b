/*
 * One test checks that the main window's first start writes the defaults file into its application
 * folder, and that a later start reads it back, including an edited value and every table's row
 * count. The other test shows that options saved and then cancelled stay pending in the defaults
 * until the project is saved. Each test points the static application path at its own temporary
 * folder, then restores it and deletes the folder in finally. The assembly attribute makes every
 * test in the assembly run one after another.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

// The main window is one per program (static ME and application path): its tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MelnoNix.Tests
{
    public class OptionsTests
    {
        [Fact]
        public void FirstStartWritesTheDefaultsAndLaterStartsReadThemBack()
        {
            // The trailing backslash is needed because file names are appended to the folder
            // directly.
            string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + "\\";
            Directory.CreateDirectory(dir);
            string saved = ProESTMDI.strApplicationPath;
            ProESTMDI.strApplicationPath = dir;
            try
            {
                string[] counts;
                using (var first = new ProESTMDI())
                {
                    Assert.True(File.Exists(dir + "PERDefaults.dat"));
                    DBOptions o = first.dsReBarOptions;
                    Assert.Equal(415.0, o.General[0].GrdSteel);
                    Assert.Equal(3, first.dsDefaults.Options[0].Decimals);
                    Assert.Equal(0, first.dsbuildingDBase.FD.Count);
                    // Strings such as the table name followed by its row count, compared after the
                    // restart to show every table comes back with as many rows.
                    counts = o.Tables.Cast<DataTable>().Select(t => t.TableName + t.Rows.Count).ToArray();
                    o.General[0].GrdSteel = 500;
                    // The edit is written over the file the first start made, so the second start
                    // must read 500 rather than the 415 default.
                    ProESTMDI.PERSerialize(dir + "PERDefaults.dat", o);
                }
                using (var second = new ProESTMDI())
                {
                    DBOptions o = second.dsReBarOptions;
                    Assert.Equal(500.0, o.General[0].GrdSteel);
                    Assert.Equal(counts, o.Tables.Cast<DataTable>().Select(t => t.TableName + t.Rows.Count).ToArray());
                    Assert.Equal("H", o.RebarShapes.FindByCode(0).GetLugsRows()[0].Offset);
                    Assert.Equal(45.0, o.SlabDefaults[1].MSA);
                    // The downward slope factors hold one row per slope and ratio (0.5 once, then 0.65).
                    Assert.Equal(o.WindSlopedown.Count, o.WindSlopedown.Select(r => r["C0"] + ";" + r["C1"]).Distinct().Count());
                }
            }
            finally
            {
                ProESTMDI.strApplicationPath = saved;
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void CancelAfterAnEarlierSaveKeepsTheSavedOptionPendingForTheProject()
        {
            string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + "\\";
            Directory.CreateDirectory(dir);
            string saved = ProESTMDI.strApplicationPath;
            ProESTMDI.strApplicationPath = dir;
            try
            {
                using (var main = new ProESTMDI())
                {
                    main.dsDefaults.Options[0].TextSize = 0.2;
                    // Accepting the changes makes 0.2 the unchanged baseline, so HasChanges later
                    // reflects only what the dialogs did.
                    main.dsDefaults.AcceptChanges();
                    Action<string, double, string> options = (item, size, button) => OtherWindowsTests.MenuAnswering<Options>(main, item, f =>
                    {
                        ((DataGridView)f.Controls.Find("dgvProject", true).Single()).Rows[0].Cells["TextSize"].Value = size;
                        ((Button)f.Controls.Find(button, true).Single()).PerformClick();
                    });
                    // Tools > Options: 0.35, Save; then Project > Options and Tools > Options: 0.5, Cancel.
                    options("Tools > Options...", 0.35, "btnSave");
                    options("Project > Options...", 0.5, "btnCancel");
                    options("Tools > Options...", 0.5, "btnCancel");
                    // Both cancels leave the value saved by the first dialog.
                    Assert.Equal(0.35, main.dsDefaults.Options[0].TextSize);
                    // What Close asks about before offering to save; the project's save settles it.
                    Assert.True(main.dsDefaults.HasChanges());
                    main.SavePath = dir + "P.3rb";
                    // Saving the project to this path is what clears the pending change.
                    main.Save();
                    Assert.False(main.dsDefaults.HasChanges());
                }
            }
            finally
            {
                ProESTMDI.strApplicationPath = saved;
                Directory.Delete(dir, true);
            }
        }
    }
}
