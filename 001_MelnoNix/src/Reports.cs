using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Reporting.WinForms;

namespace MelnoNix
{
    /// <summary>
    /// The quantity report window. It shows the report named by ProESTMDI.CurrentReport (an
    /// embedded .rdlc beside this file) with the building's quantities: the rows Report.WebReport
    /// takes off the members that the 3D model jobs wrote, as the report's "ProMan" data set.
    /// </summary>
    public partial class Reports : Form
    {
        /// <param name="mdiChild">true opens the report inside the main window; false (Publish)
        /// opens it as a window of its own.</param>
        public Reports(bool mdiChild)
        {
            InitializeComponent();
            if (mdiChild && ProESTMDI.ME != null && ProESTMDI.ME.IsMdiContainer)
                this.MdiParent = ProESTMDI.ME;
        }

        private void Reports_Load(object sender, EventArgs e)
        {
            try
            {
                this.Text = ProESTMDI.CurrentReport.Replace("MelnoNix.", "").Replace(".rdlc", "");
                reportViewer1.LocalReport.ReportEmbeddedResource = ProESTMDI.CurrentReport;
                reportViewer1.LocalReport.DataSources.Clear();
                reportViewer1.LocalReport.DataSources.Add(new ReportDataSource("ProMan", ReportData(ProESTMDI.CurrentReport)));
                reportViewer1.RefreshReport();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// The rows of one report, in the ProMan shape (Activity, Desc, Nos, Length, Breadth,
        /// Quantity, Unit): the Cum rows for volumes, the Sqm rows for areas, the shuttering rows,
        /// the steel (reinforced concrete volumes times the kg per cum of the options), or one
        /// summed row per activity for the summaries.
        /// </summary>
        public static PubWeb.ProManDataTable ReportData(string report)
        {
            PubWeb.ProManDataTable result = new PubWeb().ProMan;
            DataSet ds = new Report().WebReport();
            if (ds == null)
                return result;
            PubWeb.ProManRow[] rows = ((PubWeb)ds).ProMan.ToArray();
            ProESTPlus.PEDefaults.OptionsRow drOptions = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
            switch (report.Replace("MelnoNix.", "").Replace(".rdlc", ""))
            {
                case "VolumeBasedItems":
                    rows = rows.Where(r => r.Unit == "Cum").ToArray();
                    break;
                case "AreaBasedItems":
                    rows = rows.Where(r => r.Unit == "Sqm" && !r.Activity.Contains("Shuttering")).ToArray();
                    break;
                case "Shuttering":
                    rows = rows.Where(r => r.Activity.Contains("Shuttering")).ToArray();
                    break;
                case "SteelBasedItems":
                    foreach (PubWeb.ProManRow r in rows.Where(r => r.Unit == "Cum"))
                    {
                        double kgPerCum = SteelFactor(r.Activity, drOptions);
                        if (kgPerCum > 0)
                            result.AddProManRow(r.Activity, r.Desc, 1, r.Quantity, kgPerCum, r.Quantity * kgPerCum, "Kg");
                    }
                    return result;
                case "VolumeSummary":
                    return Summary(rows.Where(r => r.Unit == "Cum"), result);
                case "AreaBasedItemsSummary":
                    return Summary(rows.Where(r => r.Unit == "Sqm"), result);
            }
            foreach (PubWeb.ProManRow r in rows)
                result.AddProManRow(r.Activity, r.Desc, r.Nos, r.Length, r.Breadth, r.Quantity, r.Unit);
            return result;
        }

        private static PubWeb.ProManDataTable Summary(System.Collections.Generic.IEnumerable<PubWeb.ProManRow> rows, PubWeb.ProManDataTable result)
        {
            foreach (var g in rows.GroupBy(r => r.Activity))
                result.AddProManRow(g.Key, "", g.Count(), 0, 0, g.Sum(r => r.Quantity), g.First().Unit);
            return result;
        }

        /// <summary>Kg of steel per cum of a reinforced member's concrete, from the options.</summary>
        private static double SteelFactor(string activity, ProESTPlus.PEDefaults.OptionsRow drOptions)
        {
            if (activity.EndsWith("Columns") || activity.EndsWith("Column Caps") || activity == "Piles")
                return drOptions.RFColumns;
            if (activity.EndsWith("Beams"))
                return drOptions.RFBeams;
            if (activity.EndsWith("Slab"))
                return drOptions.RFSlab;
            if (activity == "Roof")
                return drOptions.RFRoof;
            if (activity == "DiaPhragm")
                return drOptions.RFHBWall;
            if (activity.EndsWith("StairCase"))
                return drOptions.StairCase;
            return 0;
        }
    }
}
