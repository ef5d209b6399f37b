// Stand-in for Microsoft.Reporting.WinForms.ReportParameter (ReportViewer is not served by any
// registry): a named report parameter with its values, as the program's reports set them.
using System.Collections.Generic;

namespace Microsoft.Reporting.WinForms
{
    public class ReportParameter
    {
        private readonly List<string> values = new List<string>();

        public ReportParameter(string name, string value, bool visible)
        {
            Name = name;
            values.Add(value);
            Visible = visible;
        }

        public ReportParameter(string name, string value) : this(name, value, true) { }

        public string Name { get; set; }

        public IList<string> Values { get { return values; } }

        public bool Visible { get; set; }
    }
}
