using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Reports > Publish > Task Abstract Settings: the abstract of the building's tasks, that is
    /// the billing rows (Report.WebReport: task, member, L, B, D, quantity, unit) summed per task
    /// and unit, as the Billing and CPWD exports publish them.
    /// </summary>
    public partial class Task_Abstract_Settings : Form
    {
        public Task_Abstract_Settings()
        {
            InitializeComponent();
        }

        /// <summary>One row per task and unit, with the quantities of its billing rows added up, in the order the tasks first come.</summary>
        public static DataTable TaskAbstract(DataTable billingRows)
        {
            DataTable abs = new DataTable("TaskAbstract");
            abs.Columns.Add("Task", typeof(string));
            abs.Columns.Add("Quantity", typeof(double));
            abs.Columns.Add("Unit", typeof(string));
            abs.PrimaryKey = new DataColumn[] { abs.Columns["Task"], abs.Columns["Unit"] };
            foreach (DataRow row in billingRows.Rows)
            {
                string task = Convert.ToString(row[0]);
                string unit = Convert.ToString(row[6]);
                double qty = row.IsNull(5) ? 0 : Convert.ToDouble(row[5]);
                DataRow found = abs.Rows.Find(new object[] { task, unit });
                if (found == null)
                {
                    abs.Rows.Add(task, qty, unit);
                }
                else
                {
                    found["Quantity"] = (double)found["Quantity"] + qty;
                }
            }
            return abs;
        }

        private void Task_Abstract_Settings_Load(object sender, EventArgs e)
        {
            DataSet ds = new Report().WebReport();
            if (ds != null && ds.Tables.Count > 0)
            {
                dgvAbstract.DataSource = TaskAbstract(ds.Tables[0]);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
