/*
 * These tests cover windows other than the member forms: reference-line renaming, the feedback
 * file, the railing images report and the task abstract. MenuAnswering, also used by OptionsTests,
 * clicks a main-menu item and answers the dialog it opens from a timer, so the test goes on
 * without a user.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class OtherWindowsTests
    {
        // The main window's menu item at that path, its dialog answered once it is up, as the user would.
        internal static void MenuAnswering<T>(ProESTMDI main, string item, Action<T> answer) where T : Form
        {
            // If the item opens the dialog modally, that dialog's message loop still dispatches
            // this timer's ticks on the same thread, so the answer runs while Click is waiting.
            // The flag lets only the first visible T be answered, and the assertion names the item
            // if none ever appeared.
            bool answered = false;
            // On a timer's ticks, as Members3DTests.MenuAnsweringDialogs does.
            using (var timer = new System.Windows.Forms.Timer { Interval = 50 })
            {
                timer.Tick += (sender, e) =>
                {
                    T f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
                    if (f == null || answered) return;
                    answered = true;
                    answer(f);
                };
                timer.Start();
                MainMenu.Click(main, item);
            }
            Assert.True(answered, item);
        }

        [Fact]
        public void RenamingOneReferenceLineChangesOnlyThatLinesName()
        {
            // The static table of names persists across tests, so it is emptied first.
            ReferenceNames.htRefLines.Clear();
            using (var main = new ProESTMDI())
            {
                var lines = main.dsbuildingDBase.RfLines;
                lines.AddRfLinesRow("ALL", "ALL", 0, "", 0, 0, 0, 0);
                foreach (string code in new[] { "R01", "C01", "R02", "C02" })
                    lines.AddRfLinesRow(code, code, 1, "", 0, 0, 0, 0);
                // Tools > Reference Names: C01 is called "Grid A".
                object[] shown = null;
                MenuAnswering<ReferenceNames>(main, "Tools > Reference Names...", f =>
                {
                    DataGridView grid = (DataGridView)f.Controls["dgvRefNames"];
                    shown = grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[0].Value).ToArray();
                    // Row 1 is C01, since the ALL line is not listed.
                    grid.Rows[1].Cells[1].Value = "Grid A";
                    ((Button)f.Controls["btnOK"]).PerformClick();
                });
                Assert.Equal(new object[] { "R01", "C01", "R02", "C02" }, shown);
                // Only C01's name changes; ALL and the other lines keep theirs.
                Assert.Equal(new object[] { "ALL", "R01", "Grid A", "R02", "C02" }, lines.Rows.Cast<System.Data.DataRow>().Select(r => r["C1"]));
                // The pile naming's keys ("R" + the line's counter) name the first line listed.
                Assert.Equal("R01", ReferenceNames.htRefLines["R1"]);
                Assert.Equal(2, ReferenceNames.htRefLines.Count);
            }
        }

        [Fact]
        public void FeedbackSendAddsTheCommentsToTheFeedbackFile()
        {
            // Deleting a file that does not exist raises no error, so the test starts with no
            // feedback file and reads back only its own text.
            File.Delete(Feedback.FeedbackPath);
            using (var form = new Feedback())
            {
                form.Show();
                form.Controls.Find("txtName", true)[0].Text = "Site engineer";
                form.Controls.Find("txtComments", true)[0].Text = "Slab panels are hard to find.";
                ((Button)form.Controls.Find("btnSend", true)[0]).PerformClick();
                Assert.Equal(DialogResult.OK, form.DialogResult);
            }
            string text = File.ReadAllText(Feedback.FeedbackPath);
            Assert.Contains("Name: Site engineer", text);
            Assert.Contains("Slab panels are hard to find.", text);
            File.Delete(Feedback.FeedbackPath);
        }

        [Fact]
        public void RailingImagesShowTwelveDistinctImagesOfTheReport()
        {
            using (var form = new ImageRailing())
            {
                // Load sets the parameters; the report definition rejects any name it does not declare.
                form.Show();
                Assert.Equal(12, ImageRailing.eslrp.Select(p => p.Values[0]).Distinct().Count());
                Control viewer = form.Controls.Find("reportViewer1", true)[0];
                Assert.Equal(12, viewer.Controls[0].Controls.OfType<PictureBox>().Count(p => p.Image != null));
            }
        }

        [Fact]
        public void TaskAbstractAddsUpTheBillingRowsOfEachActivityAndUnit()
        {
            var proMan = new PubWeb().ProMan;
            proMan.AddProManRow("PCC", "F1", 1, 1.2, 1.2, 0.144, "Cum");
            proMan.AddProManRow("Shuttering", "C1", 1, 3, 0.3, 3.6, "Sqm");
            proMan.AddProManRow("PCC", "F2", 1, 1.5, 1.5, 0.225, "Cum");
            // Rows with the same activity and unit are added together: PCC gives 0.144 + 0.225 =
            // 0.369. It is rounded because the sum is not exact in binary.
            var abs = Task_Abstract_Settings.TaskAbstract(proMan);
            Assert.Equal(new object[] { "PCC", 0.369, "Cum" }, abs.Rows[0].ItemArray.Select(v => v is double d ? (object)Math.Round(d, 6) : v).ToArray());
            Assert.Equal(new object[] { "Shuttering", 3.6, "Sqm" }, abs.Rows[1].ItemArray);

            using (var main = new ProESTMDI())
            using (var form = new Task_Abstract_Settings())
            {
                // A new building (its Temp row, no members) has no billing rows: the window opens on an empty abstract.
                main.dsbuildingDBase.Temp.Rows.Add(main.dsbuildingDBase.Temp.NewTempRow());
                form.Show();
                // With no billing rows, the grid shows no row at all.
                Assert.Equal(0, ((DataGridView)form.Controls.Find("dgvAbstract", true)[0]).Rows.Count);
            }
        }
    }
}
