using System.Globalization;
using System.Windows.Forms;

namespace MelnoNix.Railings
{
    /// <summary>
    /// The railing profile's type: its thickness, and whether the profile is swept along the
    /// path (Normal) or revolved. AutoCADUtility.cs reaches it as Type through a using alias,
    /// since the name would hide System.Type in the MelnoNix namespace.
    /// </summary>
    public class Type : Form
    {
        private readonly TextBox thickness = new TextBox { Text = "0.1", Width = 100 };
        private readonly CheckBox normal = new CheckBox { Text = "Normal (clear for a revolved profile)", Checked = true, AutoSize = true };

        public Type()
        {
            Text = "Railing profile";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = MinimizeBox = false;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            Button Ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            Button Cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            FlowLayoutPanel Panel = new FlowLayoutPanel { AutoSize = true, Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown };
            Panel.Controls.Add(new Label { Text = "Thickness", AutoSize = true });
            Panel.Controls.Add(thickness);
            Panel.Controls.Add(normal);
            Panel.Controls.Add(Ok);
            Panel.Controls.Add(Cancel);
            Controls.Add(Panel);
            AcceptButton = Ok;
            CancelButton = Cancel;
        }

        /// <summary>The thickness typed; text that is not a number counts as 0.</summary>
        public double Thickness
        {
            get
            {
                double Value;
                return double.TryParse(thickness.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out Value) ? Value : 0;
            }
        }

        public bool Normal { get { return normal.Checked; } }
    }
}
