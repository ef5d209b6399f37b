/*
 * A Windows Form that, when loaded, passes twelve local image file URIs as hidden parameters to
 * the report in reportViewer1 and refreshes it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PEWizard;
using Microsoft.Reporting.WinForms;


namespace MelnoNix
{
    public partial class ImageRailing : Form
    {
        public ImageRailing()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Holds the last parameter array set on the report; being static, it is shared by all
        /// instances and replaced on every load.
        /// </summary>
        public static ReportParameter[] eslrp;
        private void ImageRailing_Load(object sender, EventArgs e)
        {
            eslrp = new ReportParameter[0];
            List<ReportParameter> lstrp = new List<ReportParameter>(); 
            // The false argument hides each parameter from the viewer's prompt area. Names run
            // imagepath1 to 7 and imagepath12 to 16, and each must be defined in the report, or
            // SetParameters throws.
            ReportParameter rp = new ReportParameter("imagepath1", "file:///C:/Windows/Web/Wallpaper/Windows/img0.jpg", false);
            lstrp.Add(rp);
            ReportParameter rp1 = new ReportParameter("imagepath2", "file:///C:/Windows/Web/Wallpaper/Windows/img1.jpg", false);
            lstrp.Add(rp1);
            ReportParameter rp2 = new ReportParameter("imagepath3", "file:///C:/Windows/Web/Wallpaper/Windows/img11.jpg", false);
            lstrp.Add(rp2);
            ReportParameter rp3 = new ReportParameter("imagepath4", "file:///C:/Windows/Web/Wallpaper/Windows/img2.jpg", false);
            lstrp.Add(rp3);
            ReportParameter rp4 = new ReportParameter("imagepath5", "file:///C:/Windows/Web/Wallpaper/Windows/img3.jpg", false);
            lstrp.Add(rp4);
            ReportParameter rp5 = new ReportParameter("imagepath6", "file:///C:/Windows/Web/Wallpaper/Windows/img4.jpg", false);
            lstrp.Add(rp5);
            ReportParameter rp6 = new ReportParameter("imagepath7", "file:///C:/Windows/Web/Wallpaper/Windows/img5.jpg", false);
            lstrp.Add(rp6);
            ReportParameter rp7 = new ReportParameter("imagepath12", "file:///C:/Windows/Web/Wallpaper/Windows/img6.jpg", false);
            lstrp.Add(rp7);
            ReportParameter rp8 = new ReportParameter("imagepath13", "file:///C:/Windows/Web/Wallpaper/Windows/img7.jpg", false);
            lstrp.Add(rp8);
            ReportParameter rp9 = new ReportParameter("imagepath14", "file:///C:/Windows/Web/Wallpaper/Windows/img8.jpg", false);
            lstrp.Add(rp9);
            ReportParameter rp10 = new ReportParameter("imagepath15", "file:///C:/Windows/Web/Wallpaper/Windows/img9.jpg", false);
            lstrp.Add(rp10);
            ReportParameter rp11 = new ReportParameter("imagepath16", "file:///C:/Windows/Web/Wallpaper/Windows/img10.jpg", false);
            lstrp.Add(rp11);
            eslrp = lstrp.ToArray();
            ReportParameter[] array = eslrp;
            // Parameters are set before the refresh so the render already has the image paths.
            this.reportViewer1.LocalReport.SetParameters(array);
            reportViewer1.RefreshReport();
            this.reportViewer1.RefreshReport();

        }

        private void panel1_Paint(object sender, PaintEventArgs e)
        {

        }
    }
}
