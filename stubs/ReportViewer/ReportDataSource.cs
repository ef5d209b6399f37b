// Stand-in for Microsoft.Reporting.WinForms.ReportDataSource (ReportViewer is not served by any
// registry): a named data set of a local report (a DataTable, DataView or any list).
namespace Microsoft.Reporting.WinForms
{
    public class ReportDataSource
    {
        public ReportDataSource() { }

        public ReportDataSource(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; set; }

        public object Value { get; set; }
    }
}
