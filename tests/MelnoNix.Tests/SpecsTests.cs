/*
 * Drives the specification and load dialogs as a user would, finding controls by name, and checks
 * what reaches the options data set and the saved options file. xUnit makes a new instance for
 * each test, so the constructor gives every test its own application folder and a main form
 * started on it. Dispose puts the shared static path back and deletes the folder. NextStart builds
 * another main form on the same folder, so its options are whatever the dialogs saved. Tests that
 * expect a message box swap PEWizard.Show and restore it in finally.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    // The specification dialogs as the menus open them: an edit saved to PERDefaults.dat is what
    // the next start of the program reads.
    public class SpecsTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// This is read when the instance is made, before the constructor changes the path.
        /// </summary>
        private readonly string saved = ProESTMDI.strApplicationPath;

        public SpecsTests()
        {
            // The dialogs keep the application path up to its last backslash, so it ends with one,
            // as the program forms it (MONO_IOMAP maps it).
            Directory.CreateDirectory(dir);
            ProESTMDI.strApplicationPath = dir + "\\";
            // The started form is not kept; the tests reach the running program through
            // ProESTMDI.ME.
            new ProESTMDI();
        }

        public void Dispose()
        {
            ProESTMDI.strApplicationPath = saved;
            Directory.Delete(dir, true);
        }

        private static T Find<T>(Form f, string name) where T : Control
        {
            // Searches nested controls too, and Single throws when the name is missing or
            // repeated, so a renamed control fails the test.
            return (T)f.Controls.Find(name, true).Single();
        }

        private static DBOptions NextStart()
        {
            // The form is disposed as the using ends, and only the row values of the returned
            // options are read afterwards.
            using (var next = new ProESTMDI())
                return next.dsReBarOptions;
        }

        [Fact]
        public void GeneralSpecsSaveIsReadBackByTheNextStart()
        {
            // The value is taken before the dialog opens, to check below that a save leaves a
            // field it did not touch as it was.
            double basic = ProESTMDI.ME.dsReBarOptions.GeneralSpecs[0].BasicStress;
            using (var f = new RebarGeneralSpecs())
            {
                f.Show();
                Find<TextBox>(f, "txt_Tensile").Text = "3.1";
                Find<TextBox>(f, "txtL_MaxSizeAgg").Text = "40";
                // PerformClick on the shown button raises Click, so the save handler runs before
                // the dialog is disposed.
                Find<Button>(f, "btnSave").PerformClick();
            }
            DBOptions o = NextStart();
            // One dialog writes two tables: Tensile goes to GeneralSpecs and the aggregate size to
            // General.MxAgg.
            Assert.Equal(3.1, o.GeneralSpecs[0].Tensile);
            Assert.Equal(40.0, o.General[0].MxAgg);
            // The stresses not touched keep their values (they were saved as 0 before).
            Assert.Equal(basic, o.GeneralSpecs[0].BasicStress);
        }

        [Fact]
        public void GeneralSpecsSaveOfAValueThatIsNoNumberWarnsAndKeepsTheDialogOpen()
        {
            string told = null;
            var answer = PEWizard.Show;
            // The hook records the warning's text and answers OK.
            PEWizard.Show = (text, caption, buttons, icon) => { told = text; return DialogResult.OK; };
            try
            {
                using (var f = new RebarGeneralSpecs())
                {
                    f.Show();
                    Find<TextBox>(f, "txt_Tensile").Text = "three";
                    Find<Button>(f, "btnSave").PerformClick();
                    // The form is still visible, so the failed save did not close it.
                    Assert.True(f.Visible);
                }
            }
            finally { PEWizard.Show = answer; }
            Assert.StartsWith("Settings could not be saved.", told);
        }

        [Fact]
        public void DevelopmentLengthIsTheIS456Figure()
        {
            // Ld = phi * 0.87 fy / (4 tau_bd): 20 * 0.87 * 415 / (4 * 1.2) = 1504 mm for plain
            // bars; deformed bars take tau_bd 60 % higher (940 mm), and 25 % more in compression (752 mm).
            using (var f = new RebarGeneralSpecs())
            {
                f.Show();
                Find<TextBox>(f, "txtL_BarDia").Text = "20";
                Find<TextBox>(f, "txtLdBarStress").Text = "415";
                Find<TextBox>(f, "txtLdBondStress").Text = "1.2";
                // Worked through: 20 x 0.87 x 415 / 4.8 = 1504.4; with 1.92 it gives 940.2; with
                // 1.92 x 1.25 = 2.4 it gives 752.2. Each is shown in whole millimetres.
                Find<Button>(f, "btnCalLD").PerformClick();
                Assert.Equal("=  1504 mm", Find<Label>(f, "lblLd1").Text);
                Assert.Equal("=  940 mm", Find<Label>(f, "lblLdTorTension").Text);
                Assert.Equal("=  752 mm", Find<Label>(f, "lblLdTorCompression").Text);
            }
        }

        [Fact]
        public void TableDialogsSaveTheGridAndCancelDropsIt()
        {
            using (var f = new RebarBeamSpecs())
            {
                f.Show();
                DataGridView dgv = Find<DataGridView>(f, "dgvBeams");
                dgv.CurrentCell = dgv.Rows[0].Cells["MinCover"];
                dgv.BeginEdit(true);
                // The text is typed into the grid's edit control with no EndEdit, so the Save
                // click has to commit the pending edit.
                dgv.EditingControl.Text = "40";
                Find<Button>(f, "btnSave").PerformClick();
            }
            Assert.Equal(40.0, NextStart().BeamSpec[0].MinCover);

            // These are the running program's options, which Cancel must leave unchanged.
            DBOptions o = ProESTMDI.ME.dsReBarOptions;
            int tie = o.ColumnSpec[0].TieClr;
            using (var f = new RebarColors())
            {
                f.Show();
                DataGridView dgv = Find<DataGridView>(f, "dgvColumns");
                // The names are sorted, so the check ignores column order and only asks which four
                // columns are visible.
                Assert.Equal(new[] { "MainBarsClr", "Solid", "SolidClr", "TieClr" },
                    dgv.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).Select(c => c.DataPropertyName).OrderBy(n => n));
                // The cell value is changed directly; Cancel must keep that change out of the
                // options.
                dgv.Rows[0].Cells["TieClr"].Value = tie + 1;
                Find<Button>(f, "btnCancel").PerformClick();
            }
            Assert.Equal(tie, o.ColumnSpec[0].TieClr);
        }

        [Fact]
        public void DuctileDetailingSaveIsReadBackByTheNextStart()
        {
            using (var f = new DuctileDetailing())
            {
                f.Show();
                Find<TextBox>(f, "txtC_LeastDim").Text = "250";
                Find<Button>(f, "btnSave").PerformClick();
            }
            Assert.Equal(250.0, NextStart().DuctileDetailingColumns[0].LeastDim);
        }

        [Fact]
        public void DuctileDetailingSaveAfterResetKeepsTheEdit()
        {
            var ask = PEWizard.Show;
            // Yes confirms the reset prompt.
            PEWizard.Show = (m, c, b, i) => DialogResult.Yes;
            try
            {
                using (var f = new DuctileDetailing())
                {
                    f.Show();
                    // The reset comes before the edit, so the save must write the edited value
                    // rather than the reset default.
                    Find<Button>(f, "btnReset").PerformClick();
                    Find<TextBox>(f, "txtC_LeastDim").Text = "250";
                    Find<Button>(f, "btnSave").PerformClick();
                }
            }
            finally
            {
                PEWizard.Show = ask;
            }
            Assert.Equal(250.0, NextStart().DuctileDetailingColumns[0].LeastDim);
        }

        [Fact]
        public void LoadDialogsShowTheTableTheirKindNames()
        {
            // The Roofs kind is expected to show a table whose first row's load is 1.5.
            using (var f = new LiveLoadsDetails(LiveLoadsDetails.LLoad.Roofs))
                Assert.Equal(1.5, ((DataTable)Find<DataGridView>(f, "dgvLoads").DataSource).Rows[0]["Load"]);
            using (var f = new DeadLoadsDetalis(DeadLoadsDetalis.DLoad.BuildingMaterials))
                Assert.Contains(((DataTable)Find<DataGridView>(f, "dgvLoads").DataSource).Rows.Cast<DataRow>(),
                    r => (string)r["Description"] == "Reinforced cement concrete" && (double)r["Load"] == 25.0);
        }

        [Fact]
        public void EveryDialogOpensOnTheStartedProgram()
        {
            // Every dialog is built after the constructor has started the program on the test's
            // folder.
            Form[] dialogs = { new RebarGeneralSpecs(), new RebarBeamSpecs(), new RebarSlabSpecs(), new RebarColumnSpecs(),
                new RebarFootingSpecs(), new RebarMaterialsSpecs(), new RebarStairCaseSpecs(), new RebarGeometrySpecs(),
                new RebarColors(), new BarShapes(), new Options(), new MailInfo(), new DuctileDetailing() };
            foreach (Form f in dialogs)
            {
                f.Show();
                // The form's name is the assertion message, so a failure names the dialog.
                Assert.True(f.Controls.Find("btnSave", true).Single().Visible, f.Name);
                f.Dispose();
            }
        }
    }
}
