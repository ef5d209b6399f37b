using System;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // Members picked on the stand-in and their 3D solids, through the calls the Members and
    // 3D Model handlers make.
    public partial class MembersTests
    {
        private IAcadApplication Acad { get { return Program.objACAD; } }

        private Acad3DSolid[] Solids(string layer)
        {
            return Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Where(s => s.Layer == layer).ToArray();
        }

        // The main window's menu item at that path, clicked.
        private void Menu(string item)
        {
            MainMenu.Click(form, item);
        }

        // The handlers' first step: the drawing window's corners picked on screen.
        private void SetOnScreenWindow()
        {
            Program.isSetOnScreenWinPoints = false;
            AcadPicks.AddPoint(-50, 50);
            AcadPicks.AddPoint(50, -50);
            AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
        }

        [Fact]
        public void SlabPickedAsClosedPolylineGetsItsAreaAndThePlinthSlabLosesItsBeams()
        {
            ground.FN = "Plinth";
            Program.CurrentFloor = ground.ID.ToString();
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "S1" };
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;
            try
            {
                SetOnScreenWindow();
                AcadLWPolyline outline = Acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 6, 0, 6, 4, 0, 4 });
                outline.Closed = true;
                AcadPicks.AddEntity(outline);
                Menu("Members > Add Slab");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            BuildingDBase.SLABRow slab = ground.GetSLABRows().Single();
            Assert.Equal("S1", slab.SN);
            Assert.Equal(24.0, slab.A, 6);
            Assert.Equal(24.0 * 0.15, (double)slab["C7"], 6);

            // A plinth beam 0.23 wide from 2.55 to 3.0 runs along the slab at y = 2.
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 2, 0, 6, 2, 0, "", "B1", "", 6, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            ds.BEAM.AddBEAMRow(ground, "Line", l.ID, l.LN, ground.BLF, ground.BLT, l.L, ground.BT, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, true, true, ground.BLT - ground.BLF);
            // 3D Model > Slabs > Active Storey.
            Menu("3D Model > Slabs > Active Storey");
            Acad3DSolid solid = Solids("AEC_Plinth_SLAB").Single();
            Assert.Equal(24 * 0.15 - 6 * 0.23 * 0.15, solid.Volume, 6);
        }

        [Fact]
        public void EachPlinthSlabLosesThePartOfTheBeamThatCrossesIt()
        {
            ground.FN = "Plinth";
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            // Two 6 x 4 slabs side by side, and a plinth beam 0.23 wide along y = 2 through both.
            foreach (double x in new[] { 0.0, 6.0 })
            {
                BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Slab", x + ";0;" + (x + 6) + ";0;" + (x + 6) + ";4;" + x + ";4;", "0;0;0;0;", "", 24, 20, 0, 0, "S", "", "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", "S", true);
                ds.SLAB.AddSLABRow(ground, "S", ground.SLF, ground.SLT, pl.P, pl.A, true, 3.6, "SLAB", "", pl, "Total Area", form.dsDefaults.Options[0].RFSlab);
            }
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 2, 0, 12, 2, 0, "", "B1", "", 12, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            ds.BEAM.AddBEAMRow(ground, "Line", l.ID, l.LN, ground.BLF, ground.BLT, l.L, ground.BT, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, true, true, ground.BLT - ground.BLF);
            // 3D Model > Slabs > Active Storey.
            Menu("3D Model > Slabs > Active Storey");
            Assert.Equal(new[] { 24 * 0.15 - 6 * 0.23 * 0.15, 24 * 0.15 - 6 * 0.23 * 0.15 }, Solids("AEC_Plinth_SLAB").Select(s => Math.Round(s.Volume, 6)));
        }

        [Fact]
        public void PileDrawnAcrossAReferenceLineIsNamedAfterTheLinesReferenceName()
        {
            // Tools > Reference Names: the row reference line R01 is called "A".
            ReferenceNames.htRefLines.Clear();
            ds.RfLines.AddRfLinesRow("R01", "R01", 1, "", -5, 0, 5, 0);
            using (var names = new ReferenceNames())
            {
                DataGridView grid = (DataGridView)names.Controls["dgvRefNames"];
                Assert.Equal("R01", grid.Rows[0].Cells[0].Value);
                grid.Rows[0].Cells[1].Value = "A";
                Click(names, "btnOK");
            }
            Assert.Equal("A", ReferenceNames.htRefLines["R1"]);
            Assert.Equal("A", ds.RfLines[0]["C1"]);

            Acad.ActiveDocument.Layers.Add("AEC_RefLines");
            AcadLine refLine = Acad.ActiveDocument.ModelSpace.AddLine(new double[] { -5, 0, 0 }, new double[] { 5, 0, 0 });
            refLine.Layer = "AEC_RefLines";
            refLine.SetXData(new short[] { 1001, 1070, 1000, 1000 }, new object[] { "Ref", (short)1, "R01", "Row" });
            SetOnScreenWindow();
            // The user draws a pile on the scratch pad while the "Current Step" box is up.
            PEWizard.Show = (text, caption, buttons, icon) =>
            {
                if (text.Contains("Current Step: Piles"))
                    Acad.ActiveDocument.ModelSpace.AddCircle(new double[] { 0, 0, 0 }, 0.3).Layer = "AEC_ScratchPad";
                return buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;
            };
            Menu("Members > Add Piles");
            BuildingDBase.PilesRow pile = ds.Piles.Single();
            Assert.Equal("A", pile.CN);
            Assert.Equal(Math.PI * 0.09, pile.PLINERow.A, 2);
        }

        [Fact]
        public void ActiveStoreyExtrudesItsColumnsBeamsSlabAndRampsOnLayersThatTurnOff()
        {
            Program.CurrentFloor = ground.ID.ToString();
            AddColumn(ground, "C1", 0);
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 0, 0, 6, 0, 0, "", "B1", "", 6, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            ds.BEAM.AddBEAMRow(ground, "Line", l.ID, l.LN, ground.BLF, ground.BLT, l.L, ground.BT, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, true, true, ground.BLT - ground.BLF);
            BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Slab", "0;0;6;0;6;4;0;4;", "0;0;0;0;", "", 24, 20, 0, 0, "S1", "", "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", "S1", true);
            ds.SLAB.AddSLABRow(ground, "S1", ground.SLF, ground.SLT, pl.P, pl.A, true, 3.6, "SLAB", "", pl, "Total Area", form.dsDefaults.Options[0].RFSlab);
            AcadLine path = (AcadLine)Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 6, 0 }, new double[] { 8, 6, 0 });
            Ramp.AddRamp(ground, path, "R1", 1.5, 0.2, 0.0, 1.5);
            SetOnScreenWindow();

            // 3D Model > Active Storey.
            Menu("3D Model > Active Storey");
            Acad3DSolid[] solids = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().ToArray();
            Assert.Equal(0.3 * 0.4 * 3, solids.Single(x => x.Layer.StartsWith("AEC_Ground") && x.Layer.Contains("Col")).Volume, 6);
            Assert.Equal(0.23 * 0.45 * 6, Solids("AEC_Ground_Beams").Single().Volume, 6);
            Assert.Equal(24 * 0.15, Solids("AEC_Ground_SLAB").Single().Volume, 6);
            Assert.Equal(1.5 * 0.2 * Math.Sqrt(8 * 8 + 1.5 * 1.5), ground.GetRampRows().Single().Qty, 6);

            // 3D Model > 3D Enable (checked at the start) clicked twice: the storey's 3D layers off, then on.
            Menu("3D Model > 3D Enable");
            Assert.False(Acad.ActiveDocument.Layers.Item("AEC_Ground_SLAB").LayerOn);
            Menu("3D Model > 3D Enable");
            Assert.True(Acad.ActiveDocument.Layers.Item("AEC_Ground_SLAB").LayerOn);
        }

        [Fact]
        public void ActiveStoreysStaircaseRisesInStepsOfTheOptionsRiserHeight()
        {
            Program.CurrentFloor = ground.ID.ToString();
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 3, 0, 0 }));
            AutoCADUtil.AddStairCase(ref Program.objACAD, ground);
            SetOnScreenWindow();

            // 3D Model > Staircases > Active Storey: 3 m at most 0.15 m a riser is 21 steps.
            Menu("3D Model > Staircases > Active Storey");
            Assert.Equal(0.15, form.dsbuildingDBase.DT[0].RZR);
            Assert.Equal(21, Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>().Count(b => b.Layer == "AEC_Ground_StairCase"));
            Assert.Single(Solids("AEC_Ground_StairCase"));
        }

        [Fact]
        public void RetainingWallPickCancelledWithEscIsTracedNotThrown()
        {
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "R1" };
            try
            {
                // Members > Add Retaining Wall, the boundary pick answered with Esc.
                Menu("Members > Add Retaining Wall");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            Assert.Contains("Select retaining boundary", said);
            Assert.Empty(ds.Diaphragm);
        }

        // The user's drawing while a "Current Step" box is up, on the scratch pad.
        private void DrawsOnStep(string step, Func<AcadEntity> draw)
        {
            PEWizard.Show = (text, caption, buttons, icon) =>
            {
                if (text.Contains("Current Step: " + step))
                    draw().Layer = "AEC_ScratchPad";
                return buttons == MessageBoxButtons.YesNo ? DialogResult.No : buttons == MessageBoxButtons.RetryCancel ? DialogResult.Cancel : DialogResult.OK;
            };
        }

        private AcadLWPolyline Outline(params double[] xy)
        {
            AcadLWPolyline p = Acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(xy);
            p.Closed = xy.Length > 4;
            return p;
        }

        [Fact]
        public void ColumnCapDrawnOnTheScratchPadIsAddedAndExtrudedBetweenTheBeamLevels()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            DrawsOnStep("Column Caps", () => Outline(-0.5, -0.5, 0.5, -0.5, 0.5, 0.5, -0.5, 0.5));
            // Members > Add Column Caps.
            Menu("Members > Add Column Caps");
            BuildingDBase.CAPSRow cap = ground.GetCAPSRows().Single();
            Assert.Equal(1.0, (double)cap["C4"], 6);
            Assert.Equal(" CAP1", cap.CN);
            Assert.Equal(ground.BLF, cap.LF);
            // A cap on the first floor too; 3D Model > Column Caps > Active Storey on the ground's.
            Program.CurrentFloor = first.ID.ToString();
            Menu("Members > Add Column Caps");
            Assert.Single(first.GetCAPSRows());
            Program.CurrentFloor = ground.ID.ToString();
            Menu("3D Model > Column Caps > Active Storey");
            Assert.Equal(1.0 * (ground.BLT - ground.BLF), Solids("AEC_Ground_CAP").Single().Volume, 6);
            Assert.Empty(Solids("AEC_First_CAP"));
        }

        [Fact]
        public void ColumnCapStepClosedWithoutOkAddsItsCapOnceOnTheNextPass()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            int steps = 0;
            // The first "Current Step" box, after a cap is drawn, closed without OK; the second OK.
            PEWizard.Show = (text, caption, buttons, icon) =>
            {
                if (!text.Contains("Current Step: Column Caps") || ++steps > 1)
                    return DialogResult.OK;
                Outline(-0.5, -0.5, 0.5, -0.5, 0.5, 0.5, -0.5, 0.5).Layer = "AEC_ScratchPad";
                return DialogResult.Cancel;
            };
            Menu("Members > Add Column Caps");
            Assert.Equal(2, steps);
            Assert.Single(ground.GetCAPSRows());
        }

        [Fact]
        public void DiaphragmAndRetainingWallsPickedAsPolylinesAreSweptToTheirVolume()
        {
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = answer };
            try
            {
                SetOnScreenWindow();
                // Members > Add Diaphragm Wall, then Add Retaining Wall: each picks an open polyline.
                AcadPicks.AddEntity(Outline(0, 0, 10, 0));
                Menu("Members > Add Diaphragm Wall");
                AcadPicks.AddEntity(Outline(0, 5, 4, 5));
                Menu("Members > Add Retaining Wall");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            Assert.Equal(new[] { 10.0, 4.0 }, ds.Diaphragm.Select(d => d.PLINERow.P).ToArray());
            // 3D Model > Diaphragm: 1.5 thick from -2 to 0.
            Menu("3D Model > Diaphragm Walls");
            Assert.Equal(new[] { 30.0, 12.0 }, ds.Diaphragm.Select(d => Math.Round(d.Qty, 6)).ToArray());
            Assert.Equal(2, Solids("AEC_3D_Diaphram").Length);
        }

        // A modal dialog the job opens, answered with OK once it is up, as the user would. A timer,
        // not Application.Idle: idle may come once before the dialog is up, and then nothing wakes
        // the dialog's loop again, so the test waited for ever; the ticks go on till it is closed.
        private void MenuAnsweringDialogs(string item, Action<Form> fill = null)
        {
            using (var answer = new System.Windows.Forms.Timer { Interval = 50 })
            {
                answer.Tick += (sender, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
                        if (f is ValueDialog && f.Visible)
                        {
                            fill?.Invoke(f);
                            f.DialogResult = DialogResult.OK;
                        }
                };
                answer.Start();
                Menu(item);
            }
        }

        [Fact]
        public void HelicalStairPickedAsAnArcTakesTheDialogsDimensionsAndIsExtrudedInSteps()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            AcadArc arc = Acad.ActiveDocument.ModelSpace.AddArc(new double[] { 0, 0, 0 }, 2, 0, Math.PI);
            AcadPicks.AddEntity(arc);
            AcadPicks.AddPoint(2, 0);
            // Members > Add Helical Staircase: the arc, its base point, then the dimensions.
            MenuAnsweringDialogs("Members > Add Helical Staircase");
            BuildingDBase.SpecialRow stair = ds.Special.Single();
            Assert.Equal(Math.PI * 2, stair.ARCRow.L, 6);
            Assert.Equal(new[] { 3.0, 0.15, 1.0, 0.15, 1.0 }, new[] { stair.B2X, stair.B2Y, stair.B2Z, stair.CX, stair.CY });

            // 3D Model > Helical Staircase: drawn to the end (its message shown).
            Menu("3D Model > Staircases > Helical");
            Assert.Contains("extrudes helical staircase", said);
            // By hand: steps 0.15 high and 1.0 wide along the 2 pi centre arc, and the waist
            // slab 0.15 x 1.0 under them along the same arc.
            Assert.Equal(Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Sum(x => x.Volume), stair.Vol, 6);
            Assert.Equal(0.15 * 1.0 * 2 * Math.PI + 0.15 * 1.0 * 2 * Math.PI, stair.Vol, 1e-5);
        }

        // Members > Add Staircase on a storey 0 to 3.5: group 1 of two flights 4.2 long and 1.2
        // apart, then group 2 of one flight.
        private void AddTwoStaircases()
        {
            ground.CLT = 3.5;
            Program.CurrentFloor = ground.ID.ToString();
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 4.2, 0, 0 }));
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 4.2, 1.2, 0 }, new double[] { 0, 1.2, 0 }));
            Menu("Members > Add Staircase");
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 10, 0, 0 }, new double[] { 14.2, 0, 0 }));
            Menu("Members > Add Staircase");
            SetOnScreenWindow();
        }

        // The step blocks on a layer: each the block's solid scaled by the reference.
        private AcadBlockReference[] Steps(string layer)
        {
            return Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>().Where(b => b.Layer == layer).ToArray();
        }

        private double Volume(AcadBlockReference step)
        {
            return Acad.ActiveDocument.Blocks.Item(step.Name).Cast<AcadEntity>().OfType<Acad3DSolid>().Single().Volume * step.XScaleFactor * step.YScaleFactor * step.ZScaleFactor;
        }

        [Fact]
        public void ActiveStoreyDrawsASingleFlightGroupAfterATwoFlightGroup()
        {
            AddTwoStaircases();
            // 3D Model > Staircases > Active Storey.
            Menu("3D Model > Staircases > Active Storey");
            Assert.DoesNotContain("difficult", said);
            // 3.5 in risers of at most 0.15: 24 of 0.14583, each 0.175 deep along 4.2.
            BuildingDBase.StairCaseRow single = ds.StairCase.Single(s => s.GP == "2");
            Assert.Equal(new[] { 0.14583, 0.175 }, new[] { single.R, Math.Round(single.T, 4) });
            // By hand, each flight: 24 steps of half 1.0 x T x R and the waist 1.0 x 0.15 along
            // the sloped flight; the landing 1.0 x 0.15 across both flights (1.2 + 1.0).
            AcadBlockReference[] steps = Steps("AEC_Ground_StairCase");
            Assert.Equal(24, steps.Count(b => b.Name == single.SCN));
            Assert.Equal(24 * 1.0 * single.T * single.R / 2, steps.Where(b => b.Name == single.SCN).Sum(Volume), 6);
            Assert.Equal(3 * (24 * 1.0 * single.T * single.R / 2 + 0.15 * Math.Sqrt(4.2 * 4.2 + 3.5 * 3.5)) + 2.2 * 0.15,
                steps.Sum(Volume) + Solids("AEC_Ground_StairCase").Sum(x => x.Volume), 6);
        }

        [Fact]
        public void ByGroupDrawsTheFlightsOfTheChosenGroups()
        {
            AddTwoStaircases();
            foreach (BuildingDBase.StairCaseRow s in ds.StairCase.Where(s => s.GP == "2"))
                s.WReq = false;
            // 3D Model > Staircases > By Group: group 1's two flights, their steps and waists.
            Menu("3D Model > Staircases > By Group");
            BuildingDBase.StairCaseRow flight = ds.StairCase.First();
            Assert.Equal(48, Steps("AEC_Ground_StairCase").Length);
            Assert.Equal(2 * 24 * 1.0 * flight.T * flight.R / 2, Steps("AEC_Ground_StairCase").Sum(Volume), 6);
            Assert.Equal(new[] { 0.82008, 0.82008 }, Solids("AEC_Ground_StairCase").Select(x => Math.Round(x.Volume, 5)));
        }

        [Fact]
        public void RailingPathTakesItsProfilesAndIsBuiltAsPostsAndRails()
        {
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "R1" };
            DrawsOnStep("none", null);
            SetOnScreenWindow();
            AcadLWPolyline path = Outline(0, 0, 4, 0);
            AcadPicks.AddEntity(path);
            AcadPicks.AddEntity(Outline(0, 0, 0.05, 0, 0.05, 0.05, 0, 0.05));
            try
            {
                // Members > Add Railing: its name, the path, then one Normal profile 0.1 thick.
                MenuAnsweringDialogs("Members > Add Railing");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            BuildingDBase.RailngRow railing = ds.Railng.Single();
            Assert.Equal(path.Handle, railing.PLINERow.H);
            BuildingDBase.PLINERow profile = ds.PLINE.Single(p => p.Cat == "Railing");
            Assert.Equal(new object[] { "Normal", 0.1, railing.PLINERow.ID }, new object[] { profile.Type, profile.P, profile.Self });

            // 3D Model > Railing: the posts' block holds the profile; posts and two rails along the path.
            int before = Acad.ActiveDocument.ModelSpace.Count;
            Menu("3D Model > Railing");
            Assert.NotNull(Acad.ActiveDocument.Blocks.Item("Railing"));
            AcadEntity[] made = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().Skip(before).ToArray();
            Assert.Equal(2, made.OfType<Acad3DSolid>().Count());
            Assert.True(made.OfType<AcadBlockReference>().Count(b => b.Name == "Railing") >= 2);
        }

        [Fact]
        public void TwoRailingsKeepEachItsOwnPostProfile()
        {
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "R1" };
            DrawsOnStep("none", null);
            SetOnScreenWindow();
            try
            {
                // Members > Add Railing twice: two paths, each with one Normal profile.
                foreach (double y in new[] { 0.0, 10 })
                {
                    AcadPicks.AddEntity(Outline(0, y, 4, y));
                    AcadPicks.AddEntity(Outline(0, 0, 0.05, 0, 0.05, 0.05, 0, 0.05));
                    MenuAnsweringDialogs("Members > Add Railing");
                }
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            // 3D Model > Railing: the second railing's profile does not pile onto the first one's posts.
            Menu("3D Model > Railing");
            AcadBlockReference[] posts = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>().ToArray();
            Assert.All(posts, b => Assert.Single(Acad.ActiveDocument.Blocks.Item(b.Name).Cast<AcadEntity>().OfType<Acad3DSolid>()));
        }

        [Fact]
        public void StaircaseRailingPutsAStepAndAPostOnEveryRiserOfTheChosenFlight()
        {
            Program.CurrentFloor = ground.ID.ToString();
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 4.2, 0, 0 }));
            AutoCADUtil.AddStairCase(ref Program.objACAD, ground);
            BuildingDBase.StairCaseRow flight = ds.StairCase.Single();
            DrawsOnStep("none", null);
            AcadPicks.AddEntity(Outline(0, 0, 0.05, 0, 0.05, 0.05, 0, 0.05));
            // Members > Add Staircase Railing: one Normal post profile 0.1 high, then
            // group 1, right side, continuous.
            MenuAnsweringDialogs("Members > Add Staircase Railing");
            Assert.Equal(0.05 * 0.05 * 0.1, Acad.ActiveDocument.Blocks.Item("Railing").Cast<AcadEntity>().OfType<Acad3DSolid>().Single().Volume, 9);
            // 3 m at most 0.15 a riser: 21 steps 0.2 deep.
            Assert.Equal(0.2, flight.T, 4);
            AcadBlockReference[] blocks = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>().ToArray();
            Assert.Equal(21, blocks.Count(b => b.Name == flight.SCN));
            AcadBlockReference[] posts = blocks.Where(b => b.Name == "Railing").ToArray();
            Assert.Equal(21, posts.Length);
            Assert.Equal(flight.FW / 2 - 0.05, ((double[])posts[0].InsertionPoint)[0], 6);
        }

        [Fact]
        public void StaircaseRailingAtOneIntervalPutsAPostOnEverySecondRiserAndStillDrawsEveryStep()
        {
            Program.CurrentFloor = ground.ID.ToString();
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 4.2, 0, 0 }));
            AutoCADUtil.AddStairCase(ref Program.objACAD, ground);
            BuildingDBase.StairCaseRow flight = ds.StairCase.Single();
            DrawsOnStep("none", null);
            AcadPicks.AddEntity(Outline(0, 0, 0.05, 0, 0.05, 0.05, 0, 0.05));
            // As above, with the railing "One interval".
            MenuAnsweringDialogs("Members > Add Staircase Railing", f => { if (f is StairCase) f.Controls.Cast<Control>().SelectMany(c => c.Controls.Cast<Control>()).OfType<ComboBox>().Last().SelectedIndex = 1; });
            AcadBlockReference[] blocks = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>().ToArray();
            Assert.Equal(21, blocks.Count(b => b.Name == flight.SCN));
            double[][] posts = blocks.Where(b => b.Name == "Railing").Select(b => (double[])b.InsertionPoint).ToArray();
            Assert.Equal(11, posts.Length);
            // The eleventh post stands twenty treads along and twenty risers up from the first.
            Assert.Equal(20 * flight.T, posts[10][0] - posts[0][0], 3);
            Assert.Equal(20 * flight.R, posts[10][2] - posts[0][2], 3);
        }

        [Fact]
        public void SlabRailingStandsARevolvedPostOnEveryUnitOfThePathAndSweepsTheBottomRail()
        {
            DrawsOnStep("none", null);
            // The elevation: axis line at x = 10, rails 0.1 x 0.05, a post 0.025 in radius.
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 10, 0, 0 }, new double[] { 10, 1, 0 }));
            AcadPicks.AddEntity(Outline(9.95, 0, 10.05, 0, 10.05, 0.05, 9.95, 0.05));
            AcadPicks.AddEntity(Outline(9.95, 0.95, 10.05, 0.95, 10.05, 1, 9.95, 1));
            AcadPicks.AddEntity(Outline(10, 0, 10.025, 0, 10.025, 1, 10, 1));
            AcadLWPolyline path = Outline(0, 0, 4, 0);
            AcadPicks.AddEntity(path);
            int before = Acad.ActiveDocument.ModelSpace.Count;
            // Members > Add Slab Railing.
            Menu("Members > Add Slab Railing");
            Acad3DSolid[] made = Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().Skip(before).OfType<Acad3DSolid>().ToArray();
            Acad3DSolid[] posts = made.Where(x => Math.Abs(x.Volume - Math.PI * 0.025 * 0.025) < 1e-9).ToArray();
            Assert.Equal(4, posts.Length);
            object lo, hi;
            posts[3].GetBoundingBox(out lo, out hi);
            Assert.Equal(new[] { 3.0, 0.0, 1.0 }, new[] { Math.Round(((double[])lo)[0] + 0.025, 6), Math.Round(((double[])lo)[2], 6), Math.Round(((double[])hi)[2], 6) });
            // The bottom rail and the top rail, each swept along the 4 long path at its height.
            Acad3DSolid[] rails = made.Except(posts).ToArray();
            Assert.Equal(2, rails.Length);
            Assert.All(rails, r => Assert.Equal(0.1 * 0.05 * 4, r.Volume, 6));
            rails[1].GetBoundingBox(out lo, out hi);
            Assert.Equal(new[] { 0.95, 1.0 }, new[] { Math.Round(((double[])lo)[2], 6), Math.Round(((double[])hi)[2], 6) });
        }

        [Fact]
        public void ParapetWallPickedAsPolylineIsSweptAndItsVolumeIsReported()
        {
            SetOnScreenWindow();
            AcadPicks.AddEntity(Outline(0, 0, 10, 0));
            // Members > Add Parapet Wall, then 3D Model > Parapet Walls.
            Menu("Members > Add Parapet Wall");
            Menu("3D Model > Parapet Walls");
            // 0.16 thick from 3.75 to 6 along 10 m.
            BuildingDBase.PWallRow wall = ds.PWall.Single();
            Assert.Equal(10 * 0.16 * 2.25, wall.Ext, 6);
            Assert.Equal(wall.Ext, ((PubWeb)new Report().WebReport()).ProMan.Single(r => r.Activity == "ParaPateWall").Quantity, 6);
        }

        [Fact]
        public void OpeningLineAcrossAWallBecomesAnOpeningAtItsDistanceAlongTheWall()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            Acad.ActiveDocument.Layers.Add("AEC_IntWallCL");
            Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 20, 0, 0 }).Layer = "AEC_IntWallCL";
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 8, 0, 0 }, new double[] { 5, 0, 0 }));
            int question = 0;
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? (question++ == 0 ? DialogResult.Yes : DialogResult.No) : DialogResult.OK;
            // Members > Add > Openings: yes, 2.1 high, the line, then no other type.
            MenuAnsweringDialogs("Members > Add > Openings");
            BuildingDBase.OpeningRow opening = ds.Opening.Single();
            Assert.Equal("Ex.WallO 1", opening.LINERow.LN);
            // 5 from the wall's start, 3 long, 2.1 high, 12 of the wall left.
            Assert.Equal(new object[] { 5.0, 3.0, 2.1, 12.0 }, new object[] { opening["C2"], opening["C5"], opening["C7"], opening["C8"] });
        }

        [Fact]
        public void OpeningsOnLineAndArcWallsPickedTogetherEachBelongToTheirOwnWallOnly()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            Acad.ActiveDocument.Layers.Add("AEC_IntWallCL");
            Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, -20, 0 }, new double[] { 20, -20, 0 }).Layer = "AEC_IntWallCL";
            Acad.ActiveDocument.ModelSpace.AddArc(new double[] { 0, 0, 0 }, 10, 0, Math.PI / 2).Layer = "AEC_IntWallCL";
            // Three opening lines: on the line wall, across the arc wall from 30 to 40 degrees,
            // on the line wall again.
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 5, -20, 0 }, new double[] { 8, -20, 0 }));
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 10 * Math.Cos(Math.PI / 6), 5, 0 }, new double[] { 10 * Math.Cos(Math.PI * 2 / 9), 10 * Math.Sin(Math.PI * 2 / 9), 0 }));
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 12, -20, 0 }, new double[] { 14, -20, 0 }));
            int question = 0;
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? (question++ == 0 ? DialogResult.Yes : DialogResult.No) : DialogResult.OK;
            MenuAnsweringDialogs("Members > Add > Openings");
            Assert.Equal(new[] { "line", "arc", "line" }, ds.Opening.Select(o => o.ARCRow == null ? "line" : o.LINERow == null ? "arc" : "both"));
        }

        [Fact]
        public void AnExternalArcWallIsCutByItsOwnOpeningAndNotByTheInternalWallOfTheSameId()
        {
            Program.CurrentFloor = ground.ID.ToString();
            // An internal wall on a quarter circle of radius 5 and an external one of radius 10,
            // 0.23 thick from 0 to 2.55: each is wall 1 of its table.
            foreach (double r in new[] { 5.0, 10.0 })
            {
                BuildingDBase.ARCRow arc = ds.ARC.AddARCRow("Wall", 0, Math.PI / 2, r, 0, 0, 0, "", "W", "", r * Math.PI / 2, 0, 0, 0, "", "", "", "", "", 0, 0, 0, Math.PI / 2, 0, false, false, true);
                System.Data.DataRow w = r == 5 ? ds.WALL.NewRow() : ds.ExtWall.NewRow();
                w["FID"] = ground.ID; w["Tbl"] = "Arc"; w["RID"] = arc.ID; w["LF"] = ground.CLF; w["LT"] = ground.BLF; w["B"] = 0.23; w["ACT"] = true;
                w.Table.Rows.Add(w);
                Assert.Equal(1, w["ID"]);
                // The internal wall's opening is 1 wide, the external wall's 2, both 2.1 high
                // with a lintel 0.15 deep reaching 0.15 past each side.
                BuildingDBase.OpensRow op = ds.Opens.NewOpensRow();
                op.FID = ground.ID; op[r == 5 ? "WID" : "EWID"] = 1; op.X = 1; op.W = r == 5 ? 1 : 2; op.H = 2.1; op.LH = 0.15; op.LO = 0.15; op.RO = 0.15; op.ACT = true;
                ds.Opens.AddOpensRow(op);
            }
            SetOnScreenWindow();

            // 3D Model > Walls > Active Storey.
            Menu("3D Model > Walls > Active Storey");
            double external = Solids("AEC_Ground_3DWalls").Max(x => x.Volume);
            double expected = 0.23 * (2.55 * 10 * Math.PI / 2 - 2 * 2.1 - 2.3 * 0.15);
            Assert.InRange(external, expected - 0.1, expected + 0.1);
        }

        [Fact]
        public void DeleteOverlappingLinesKeepsOneOfEachOutlineOnAnyLayer()
        {
            SetOnScreenWindow();
            Outline(0, 0, 2, 0, 2, 2, 0, 2);
            Acad.ActiveDocument.Layers.Add("AEC_Walls");
            Outline(0, 0, 2, 0, 2, 2, 0, 2).Layer = "AEC_Walls";
            Outline(0, 0, 3, 0, 3, 2, 0, 2);
            // Members > Delete Overlapping Lines.
            Menu("Members > Delete Overlapping Lines");
            Assert.Equal(new[] { 4.0, 6.0 }, Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadLWPolyline>().Select(p => p.Area).ToArray());
            Assert.Contains("deleted all overlapping lines", said);
        }
    }
}
