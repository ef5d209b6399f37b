// Stand-in for Microsoft.Reporting.WinForms.ReportViewer (not served by any registry): a plain
// control that lays out the local report's external images (taken from its parameters; a missing
// file shows as a blank placeholder), its other parameters and each data source as a grid.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public class ReportViewer : UserControl
    {
        private readonly LocalReport localReport = new LocalReport();
        private readonly FlowLayoutPanel page = new FlowLayoutPanel();

        public ReportViewer()
        {
            page.Dock = DockStyle.Fill;
            page.AutoScroll = true;
            page.BackColor = Color.White;
            Controls.Add(page);
        }

        public LocalReport LocalReport { get { return localReport; } }

        public void RefreshReport()
        {
            page.SuspendLayout();
            page.Controls.Clear();
            page.Controls.Add(new Label { Text = localReport.DisplayName, AutoSize = true, Font = new Font(Font, FontStyle.Bold) });
            page.SetFlowBreak(page.Controls[0], true);
            var images = localReport.ImageParameters();
            foreach (string name in images)
            {
                page.Controls.Add(new PictureBox
                {
                    Name = name,
                    Size = new Size(200, 150),
                    SizeMode = PictureBoxSizeMode.Zoom,
                    BorderStyle = BorderStyle.FixedSingle,
                    Image = LoadImage(localReport.ParameterValue(name))
                });
            }
            foreach (string name in localReport.DeclaredParameters())
            {
                if (!images.Contains(name))
                    page.Controls.Add(new Label { Name = name, AutoSize = true, Text = name + ": " + localReport.ParameterValue(name) });
            }
            foreach (ReportDataSource ds in localReport.DataSources)
            {
                Label title = new Label { Text = ds.Name, AutoSize = true };
                page.Controls.Add(title);
                page.SetFlowBreak(title, true);
                page.Controls.Add(new DataGridView { Name = ds.Name, DataSource = ds.Value, ReadOnly = true, Width = Math.Max(300, Width - 30), Height = 200 });
            }
            page.ResumeLayout();
        }

        /// <summary>The image at a file path or file:// URL; a blank placeholder where there is none.</summary>
        private static Image LoadImage(string location)
        {
            try
            {
                Uri uri;
                string path = Uri.TryCreate(location, UriKind.Absolute, out uri) && uri.IsFile ? uri.LocalPath : location;
                if (!string.IsNullOrEmpty(path) && File.Exists(path))
                    return Image.FromFile(path);
            }
            catch (Exception)
            {
            }
            Bitmap blank = new Bitmap(200, 150);
            using (Graphics g = Graphics.FromImage(blank))
                g.Clear(Color.White);
            return blank;
        }
    }
}
