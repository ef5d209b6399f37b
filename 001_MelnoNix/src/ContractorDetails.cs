using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Reports > Publish > Contractor Details: the building's subcontractors (SContractor, whose
    /// SID the billing rows' HandledBy names), edited in a grid. A new row takes the next SID.
    /// </summary>
    public partial class ContractorDetails : Form
    {
        private readonly BuildingDBase.SContractorDataTable contractors = ProESTMDI.ME.dsbuildingDBase.SContractor;

        public ContractorDetails()
        {
            InitializeComponent();
            contractors.TableNewRow += Contractors_TableNewRow;
            bndContractors.DataSource = contractors;
        }

        private void Contractors_TableNewRow(object sender, DataTableNewRowEventArgs e)
        {
            int next = 1;
            foreach (BuildingDBase.SContractorRow row in contractors.Rows)
            {
                if (row.RowState != DataRowState.Deleted && row.SID >= next)
                {
                    next = row.SID + 1;
                }
            }
            e.Row["SID"] = next;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            bndContractors.EndEdit();
            this.Close();
        }

        private void ContractorDetails_FormClosed(object sender, FormClosedEventArgs e)
        {
            contractors.TableNewRow -= Contractors_TableNewRow;
        }
    }
}
