using System.Data;

namespace MelnoNix
{
    /// <summary>
    /// Options: the project options (PEDefaults Options: text size, decimals, datum, quantity
    /// factors) and the drawing options (DBOptions Options: versine, scale, members shown in 3D).
    /// The project options edited here stay pending in ME.dsDefaults after Save, until the project
    /// is saved; the drawing options are written to PERDefaults.dat. Cancel drops what was changed
    /// since this opening of the dialog, and keeps changes saved before pending.
    /// </summary>
    public class Options : RebarSpecsDialog
    {
        private readonly DataTable opened = ProESTMDI.ME.dsDefaults.Options.Copy();

        public Options()
        {
            this.Name = "Options";
            this.Text = "Options";
            AddTable(ProESTMDI.ME.dsDefaults.Options, "Project");
            AddTable(ProESTMDI.ME.dsReBarOptions.Options, "Drawing and 3D");
        }

        protected override void CancelData()
        {
            base.CancelData();
            for (int i = 0; i < opened.Rows.Count; i++)
            {
                DataRow row = ProESTMDI.ME.dsDefaults.Options.Rows[i];
                if (opened.Rows[i].RowState == DataRowState.Unchanged)
                    row.RejectChanges();
                else
                    row.ItemArray = opened.Rows[i].ItemArray;
            }
        }
    }
}
