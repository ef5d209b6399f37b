using System;
using System.Reflection;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Help > Update Now: the installed version. The maker's update service is not to be had,
    /// so this window only tells the version and that no update can be fetched from here.
    /// </summary>
    public partial class AECBuildingsUpdate : Form
    {
        public AECBuildingsUpdate()
        {
            InitializeComponent();
            lblVersion.Text = Application.ProductName + " " + Assembly.GetExecutingAssembly().GetName().Version;
            lblStatus.Text = "No update service is set up for this installation: updates are installed from the supplier's package.";
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
