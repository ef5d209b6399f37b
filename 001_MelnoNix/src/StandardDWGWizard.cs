using System;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Project > New > From Prepared DWG: once AutoCAD has the drawing, steps the user through
    /// the floor capture: the floor and its window, the columns (closed polylines), the reference
    /// lines through them, the beams and walls along them, the outer walls, the slabs and the
    /// openings, each into the building's rows; Finish opens the project's window.
    /// </summary>
    public class StandardDWGWizard : Form
    {
        private static readonly string[] steps =
        {
            "Floor: name the floor, then pick the top left and bottom right corners of its plan in AutoCAD.",
            "Columns: the closed polylines inside the window are grouped by size onto AEC_Column.",
            "Reference lines: lines through the columns, cut at the window, onto AEC_RefLines.",
            "Beams and walls: drawn along the reference lines between the columns.",
            "External walls: trace the building's outer and inner boundaries.",
            "Slabs: pick each slab's boundary, its openings and staircase pits.",
            "Openings: pick the door and window lines on the walls (height, name and offset below)."
        };

        private int step;
        private readonly Label lblStep = new Label();
        private readonly TextBox txtFloor = new TextBox();
        private readonly TextBox txtOHeight = new TextBox();
        private readonly TextBox txtOName = new TextBox();
        private readonly TextBox txtOOffset = new TextBox();
        private readonly Button btnNext = new Button();
        private readonly Button btnSkip = new Button();

        public StandardDWGWizard()
        {
            Name = "StandardDWGWizard";
            Text = "Prepared DWG";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(440, 230);

            lblStep.SetBounds(10, 10, 420, 50);
            Controls.Add(lblStep);
            AddField("Floor name", txtFloor, 70, "Ground Floor");
            AddField("Opening height", txtOHeight, 100, "2.1");
            AddField("Opening name", txtOName, 130, "Door");
            AddField("Opening offset", txtOOffset, 160, "0");

            btnSkip.Text = "Skip";
            btnSkip.SetBounds(190, 195, 75, 25);
            btnSkip.Click += delegate { NextStep(); };
            btnNext.Text = "Next";
            btnNext.SetBounds(270, 195, 75, 25);
            btnNext.Click += btnNext_Click;
            Button btnCancel = new Button();
            btnCancel.Text = "Cancel";
            btnCancel.SetBounds(355, 195, 75, 25);
            btnCancel.Click += delegate { Close(); };
            Controls.AddRange(new Control[] { btnSkip, btnNext, btnCancel });
            ShowStep();
        }

        private void AddField(string text, TextBox box, int top, string value)
        {
            Label lbl = new Label();
            lbl.Text = text;
            lbl.SetBounds(10, top + 3, 110, 20);
            box.SetBounds(125, top, 200, 20);
            box.Text = value;
            Controls.Add(lbl);
            Controls.Add(box);
        }

        private void ShowStep()
        {
            lblStep.Text = "Step " + (step + 1) + " of " + steps.Length + ". " + steps[step];
            btnNext.Text = step == steps.Length - 1 ? "Finish" : "Next";
            btnSkip.Enabled = step > 0;
        }

        private void NextStep()
        {
            if (step == steps.Length - 1)
            {
                Finish();
                return;
            }
            step++;
            ShowStep();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            try
            {
                RunStep(step);
                NextStep();
            }
            catch (Exception ex)
            {
                // A pick cancelled in AutoCAD (Esc) ends the step; it can be run again.
                PEWizard.wMsgBox("The step was not completed: " + ex.Message);
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Runs one capture step on the drawing in AutoCAD, inside the floor's window.
        /// </summary>
        public void RunStep(int index)
        {
            switch (index)
            {
                case 0:
                    Program.isSetOnScreenWinPoints = false;
                    AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                    if (!Program.isSetOnScreenWinPoints)
                        throw new InvalidOperationException("the floor's window needs its top left and bottom right corners.");
                    BuildingDBase.FDRow fd = ProESTMDI.ME.dsbuildingDBase.FD.NewFDRow();
                    fd.FN = txtFloor.Text.Trim();
                    StartLevels(fd);
                    ProESTMDI.ME.dsbuildingDBase.FD.AddFDRow(fd);
                    Program.CurrentFloor = fd.ID.ToString();
                    break;
                case 1:
                    AutoCADUtil.SetGroupClosedPolyLines(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
                    break;
                case 2:
                    AutoCADUtil.SetXLinesThroughClosedPolyLines(ref Program.objACAD, new short[] { 8, 0 }, new object[] { "AEC_Column", "LWPolyline" }, Program.TopLeftPoint, Program.BottomRightPoint);
                    AutoCADUtil.SetReferenceLines(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
                    break;
                case 3:
                    AutoCADUtil.PickUp_ReferenceLines_and_DrawBeams_Walls(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint);
                    break;
                case 4:
                    AutoCADUtil.FindExternalWalls(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
                    break;
                case 5:
                    AutoCADUtil.FindSlab(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
                    break;
                case 6:
                    AutoCADUtil.DrawOpenings(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint,
                        double.Parse(txtOHeight.Text, CultureInfo.CurrentCulture), txtOName.Text.Trim(), double.Parse(txtOOffset.Text, CultureInfo.CurrentCulture));
                    break;
            }
        }

        /// <summary>
        /// A new storey's levels: it stands on the top of the highest storey (0 for the first) and
        /// is the options' storey height high, its beams and slab at its top at the least beam
        /// depth, slab depth and beam width of the geometry limitations. The level manager's
        /// Storeys grid edits them, and a storey added there starts from them too.
        /// </summary>
        internal static void StartLevels(BuildingDBase.FDRow fd)
        {
            DataRow[] below = ProESTMDI.ME.dsbuildingDBase.FD.Select("", "CLF DESC");
            DBOptions.GeometrySpecRow g = ProESTMDI.ME.dsReBarOptions.GeometrySpec[0];
            fd.CLF = below.Length > 0 ? ((BuildingDBase.FDRow)below[0]).CLT : 0;
            // A project saved before the option was added reads it as null: its default then.
            DataRow o = ProESTMDI.ME.dsDefaults.Options[0];
            fd.CLT = fd.BLT = fd.SLT = fd.CLF + (double)(o.IsNull("StoreyHt") ? o.Table.Columns["StoreyHt"].DefaultValue : o["StoreyHt"]);
            fd.BLF = fd.CLT - g.BeamMinD;
            fd.SLF = fd.CLT - g.SlabMinD;
            fd.BT = g.BeamMinW;
        }

        /// <summary>
        /// The captured floor becomes the open project: the wizard closes and the project's
        /// window shows its rows; the project is named on its first save.
        /// </summary>
        private void Finish()
        {
            Hide();
            ProESTMDI.ME.ShowBuildingWindow();
            Close();
        }
    }
}
