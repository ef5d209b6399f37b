using System;
using System.Globalization;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// A small modal dialog of labelled values with OK and Cancel, the common frame of the
    /// dimension dialogs the drawing jobs open (openings, helical stairs, railings).
    /// </summary>
    public class ValueDialog : Form
    {
        private readonly TableLayoutPanel grid = new TableLayoutPanel();

        protected ValueDialog(string Title)
        {
            Text = Title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = MinimizeBox = false;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            grid.ColumnCount = 2;
            grid.AutoSize = true;
            grid.Dock = DockStyle.Fill;
            Button Ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            Button Cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            FlowLayoutPanel Buttons = new FlowLayoutPanel { AutoSize = true, Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft };
            Buttons.Controls.Add(Cancel);
            Buttons.Controls.Add(Ok);
            Controls.Add(grid);
            Controls.Add(Buttons);
            AcceptButton = Ok;
            CancelButton = Cancel;
        }

        /// <summary>Adds a labelled text box holding Value.</summary>
        protected TextBox AddValue(string Caption, double Value)
        {
            TextBox Box = new TextBox { Text = Value.ToString(CultureInfo.CurrentCulture), Width = 100 };
            grid.Controls.Add(new Label { Text = Caption, AutoSize = true, Anchor = AnchorStyles.Left });
            grid.Controls.Add(Box);
            return Box;
        }

        /// <summary>Adds a labelled check box.</summary>
        protected CheckBox AddOption(string Caption, bool Value)
        {
            CheckBox Box = new CheckBox { Text = Caption, Checked = Value, AutoSize = true };
            grid.Controls.Add(new Label());
            grid.Controls.Add(Box);
            return Box;
        }

        /// <summary>Adds a labelled drop-down list of Items, the first one chosen.</summary>
        protected ComboBox AddChoice(string Caption, object[] Items)
        {
            ComboBox Box = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 100 };
            Box.Items.AddRange(Items);
            if (Items.Length > 0)
                Box.SelectedIndex = 0;
            grid.Controls.Add(new Label { Text = Caption, AutoSize = true, Anchor = AnchorStyles.Left });
            grid.Controls.Add(Box);
            return Box;
        }

        /// <summary>The number typed in the box; text that is not a number counts as 0.</summary>
        protected static double Read(TextBox Box)
        {
            double Value;
            return double.TryParse(Box.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out Value) ? Value : 0;
        }
    }

    /// <summary>Height and sill (Z offset) of the openings about to be drawn.</summary>
    public class Measurements : ValueDialog
    {
        private readonly TextBox height, zOffset;

        public Measurements() : base("Opening measurements")
        {
            height = AddValue("Opening height", 2.1);
            zOffset = AddValue("Z offset (sill)", 0);
        }

        public double OHeight { get { return Read(height); } }
        public double ZOffset { get { return Read(zOffset); } }
    }

    /// <summary>
    /// Dimensions of a helical stair: floor height, riser, flight width and the waist slab.
    /// Elements fills the defaults from the arc's length and the floor's levels: the floor
    /// height split into risers of at most 0.15.
    /// </summary>
    public class ElementDimensions : ValueDialog
    {
        private readonly TextBox floorHeight, actualRiser, flightWidth, waistTh, waistWidth;

        public ElementDimensions() : base("Helical stair dimensions")
        {
            floorHeight = AddValue("Floor height", 0);
            actualRiser = AddValue("Riser", 0.15);
            flightWidth = AddValue("Flight width", 1.0);
            waistTh = AddValue("Waist slab thickness", 0.15);
            waistWidth = AddValue("Waist slab width", 1.0);
        }

        public void Elements(double ArcLength, double LevelFrom, double LevelTo)
        {
            double Height = Math.Abs(LevelTo - LevelFrom);
            int Risers = Math.Max(1, (int)Math.Ceiling(Math.Round(Height / 0.15, 6)));
            floorHeight.Text = Height.ToString(CultureInfo.CurrentCulture);
            actualRiser.Text = Math.Round(Height / Risers, 4).ToString(CultureInfo.CurrentCulture);
            Text = "Helical stair dimensions (arc length " + ArcLength.ToString("0.000") + ")";
        }

        public double FloorHeight { get { return Read(floorHeight); } }
        public double ActualRiser { get { return Read(actualRiser); } }
        public double FlightWidth { get { return Read(flightWidth); } }
        public double WaistSlabTh { get { return Read(waistTh); } }
        public double WaistSlabWidth { get { return Read(waistWidth); } }
    }

    /// <summary>
    /// Railing of a staircase: which stair group (GP of the StairCase rows), on which side of the
    /// flights, how far in from the flight's edge (Core), and whether the rail runs on without a
    /// break or stops at each interval.
    /// </summary>
    public class StairCase : ValueDialog
    {
        private readonly ComboBox group, side, run;
        private readonly TextBox core;

        public StairCase() : base("Staircase railing")
        {
            System.Collections.Generic.List<object> Groups = new System.Collections.Generic.List<object>();
            foreach (BuildingDBase.StairCaseRow Row in ProESTMDI.ME.dsbuildingDBase.StairCase.Rows)
                if (!Row.IsNull("GP") && !Groups.Contains(Row.GP.ToString().Trim()))
                    Groups.Add(Row.GP.ToString().Trim());
            group = AddChoice("Staircase", Groups.ToArray());
            side = AddChoice("Side", new object[] { "Right", "Left", "Both sides" });
            run = AddChoice("Railing", new object[] { "Continuous", "One interval" });
            core = AddValue("Distance from flight edge", 0.05);
        }

        public string StairName { get { return Convert.ToString(group.SelectedItem); } }
        public double Core { get { return Read(core); } }
        public bool RightSS { get { return side.SelectedIndex == 0; } }
        public bool LeftSS { get { return side.SelectedIndex == 1; } }
        public bool TwoSides { get { return side.SelectedIndex == 2; } }
        public bool Continous { get { return run.SelectedIndex == 0; } }
        public bool OneInterval { get { return run.SelectedIndex == 1; } }
    }
}
