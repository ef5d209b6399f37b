using System;
using System.Reflection;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Help > About: the program's name, version and copyright, read from its assembly.
    /// </summary>
    public partial class AboutBox : Form
    {
        public AboutBox()
        {
            InitializeComponent();
            Assembly asm = Assembly.GetExecutingAssembly();
            AssemblyCopyrightAttribute copyright = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(asm, typeof(AssemblyCopyrightAttribute));
            this.Text = "About " + Application.ProductName;
            lblProductName.Text = Application.ProductName;
            lblVersion.Text = "Version " + asm.GetName().Version;
            // GetCustomAttribute gives null when the attribute is absent, so the label is then
            // left empty.
            lblCopyright.Text = copyright == null ? "" : copyright.Copyright;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
