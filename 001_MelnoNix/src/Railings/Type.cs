namespace MelnoNix.Railings
{
    /// <summary>
    /// The railing profile's type: its thickness, and whether the profile is swept along the
    /// path (Normal) or revolved. AutoCADUtility.cs reaches it as Type through a using alias,
    /// since the name would hide System.Type in the MelnoNix namespace.
    /// </summary>
    public class Type : ValueDialog
    {
        private readonly System.Windows.Forms.TextBox thickness;
        private readonly System.Windows.Forms.CheckBox normal;

        public Type() : base("Railing profile")
        {
            thickness = AddValue("Thickness", 0.1);
            normal = AddOption("Normal (clear for a revolved profile)", true);
        }

        public double Thickness { get { return Read(thickness); } }
        public bool Normal { get { return normal.Checked; } }
    }
}
