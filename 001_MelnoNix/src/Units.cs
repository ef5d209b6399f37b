using System;
using System.Data;
using System.Globalization;
namespace MelnoNix
{
    /// <summary>
    /// returns the cad units. i know its not neccessary to access these public data structures/properties thru a class (DataTable) but i intend to add more methods to the class ater
    /// </summary>
    public class Units :IDisposable
    {
        #region public methods
        /// <summary>
        /// returns a datatable with units info. Second Column holds the value of the unit in metres.
        /// </summary>
        public System.Data.DataTable GetUnits()
        {
            // A new table is built on every call, so callers may change it without affecting
            // others.
            System.Data.DataTable units = new DataTable("Units"); //instantiate local datatable
            units.Columns.Add(new System.Data.DataColumn("Unit", typeof(string))); //unit name in column 1
            units.Columns.Add(new System.Data.DataColumn("Value", typeof(double))); //unit value in column 2.

            // Flat array of name/factor pairs, so its length must stay even or the loop reads past
            // the end. Factors are metres per one unit, e.g. 0.3048 means 1 foot = 0.3048 m.
            string[] unititems = new string[] { "metre (m)", "1",
                                               "centimetre (cm)", "0.01",
                                                "millimetre (mm)", "0.001",
                                                "feet (f)","0.3048",
                                                "inch (inch)","0.0254"};
            DataRow r=null; //instantiate the row of the datatable
            for (int r1 = 0; r1 < unititems.Length; r1 = r1 + 2) //loop thru all the array items. (item+2) cos we are getting 2 sets of values anyweay and hence, step at 2
            {
                r = units.NewRow();
                r[0] = unititems[r1].Trim();
                // Parsed with the invariant culture so "0.3048" reads the same on machines whose
                // decimal separator is a comma.
                r[1] = Convert.ToDouble(unititems[r1 + 1], CultureInfo.InvariantCulture);
                units.Rows.Add(r);
            }
            return units;
        }
        #endregion
        #region Class internal implementations
        #region Dispose implementation
        /// <summary>
        /// Nothing to release; the finalizer is suppressed only to honour the IDisposable pattern.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
        #endregion
        #endregion
    }
}
