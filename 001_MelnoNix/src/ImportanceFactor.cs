/*
 * Lets the user pick a structure importance factor: the constructor loads the factor table from a
 * file, Load shows it in the grid, and a Set button click copies that row's factor into the shared
 * earthquake defaults row and saves the options to disk.
 */
using System;
using System.Windows.Forms;

namespace MelnoNix
{
    public partial class ImportanceFactor : Form
    {
        EarthQuake dsEarth = null;
        /// <summary>
        /// Row 0 of the shared options table, taken when the form is created.
        /// </summary>
        DBOptions.EarthQuakeDetailsRow drEarthDefaults = (DBOptions.EarthQuakeDetailsRow)ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails.Rows[0];
        public ImportanceFactor()
        {
            dsEarth = new EarthQuake();
            dsEarth.ReadXml(Application.StartupPath + @"\source\IF.DBF");
            InitializeComponent();
        }

        private void dgvImpFactor_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (dgvImpFactor.Columns.IndexOf(Set) == e.ColumnIndex)
                {

                    // The cast needs the cell to hold a boxed double; any exception here is
                    // swallowed and nothing is saved.
                    drEarthDefaults.IF = (double)dgvImpFactor["iFDataGridViewTextBoxColumn", e.RowIndex].Value;
                    SaveSetData();

                }
            }
            catch
            {

                
            }

        }

        public void SaveSetData()
        {
            try
            {
                // Keeps the directory with its trailing backslash, e.g. "C:\App\x.exe" becomes
                // "C:\App\".
                string strBinFileName = ProESTMDI.strApplicationPath.Substring(0, ProESTMDI.strApplicationPath.LastIndexOf("\\") + 1);
                ProESTMDI.PERSerialize(strBinFileName + "PERDefaults.dat", ProESTMDI.ME.dsReBarOptions);
                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
                // If serialization throws, this is skipped and the form stays open.
                Close();
            }
            catch { }
        }

        private void ImportanceFactor_Load(object sender, EventArgs e)
        {
            // Replaces the designer binding so the grid shows the table read in the constructor.
            dgvImpFactor.DataSource = dsEarth.ImpFactor;
        }
    }
}
