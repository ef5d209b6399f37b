using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Reports > Publish > Task Abstract Settings: the abstract of the building's tasks, that is
    /// the billing rows (Report.WebReport's ProMan: activity, member, sizes, quantity, unit)
    /// summed per activity and unit, as the Billing and CPWD exports publish them.
    /// </summary>
    public partial class Task_Abstract_Settings : Form
    {
        public Task_Abstract_Settings()
        {
            InitializeComponent();
        }

        /// <summary>One row per activity and unit, with the quantities of its billing rows added up, in the order the tasks first come.</summary>
        public static DataTable TaskAbstract(PubWeb.ProManDataTable billingRows)
        {
            DataTable abs = new DataTable("TaskAbstract");
            abs.Columns.Add("Activity", typeof(string));
            abs.Columns.Add("Quantity", typeof(double));
            abs.Columns.Add("Unit", typeof(string));
            abs.PrimaryKey = new DataColumn[] { abs.Columns["Activity"], abs.Columns["Unit"] };
            foreach (PubWeb.ProManRow row in billingRows.Rows)
            {
                DataRow found = abs.Rows.Find(new object[] { row.Activity, row.Unit });
                if (found == null)
                {
                    abs.Rows.Add(row.Activity, row.Quantity, row.Unit);
                }
                else
                {
                    found["Quantity"] = (double)found["Quantity"] + row.Quantity;
                }
            }
            return abs;
        }

        private void Task_Abstract_Settings_Load(object sender, EventArgs e)
        {
            PubWeb ds = (PubWeb)new Report().WebReport();
            if (ds != null)
            {
                dgvAbstract.DataSource = TaskAbstract(ds.ProMan);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
