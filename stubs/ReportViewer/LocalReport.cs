// Stand-in for Microsoft.Reporting.WinForms.LocalReport (ReportViewer is not served by any
// registry): reads the report definition (.rdlc, from a file or an embedded resource), checks the
// parameters set against the ones it declares and keeps the data sources the viewer shows.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

namespace Microsoft.Reporting.WinForms
{
    public class LocalReport
    {
        private string reportPath;
        private string reportEmbeddedResource;
        private Assembly resourceAssembly;
        private XDocument definition;
        private readonly Collection<ReportDataSource> dataSources = new Collection<ReportDataSource>();
        private readonly Dictionary<string, ReportParameter> parameters = new Dictionary<string, ReportParameter>(StringComparer.OrdinalIgnoreCase);

        public string ReportPath
        {
            get { return reportPath; }
            set { reportPath = value; reportEmbeddedResource = null; definition = null; }
        }

        /// <summary>The definition's manifest resource name, looked up in the assembly that sets it.</summary>
        public string ReportEmbeddedResource
        {
            get { return reportEmbeddedResource; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                reportEmbeddedResource = value;
                resourceAssembly = Assembly.GetCallingAssembly();
                reportPath = null;
                definition = null;
            }
        }

        public Collection<ReportDataSource> DataSources { get { return dataSources; } }

        public void SetParameters(ReportParameter parameter)
        {
            SetParameters(new[] { parameter });
        }

        /// <summary>Every name must be declared in the report definition, else nothing is set.</summary>
        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            List<string> declared = DeclaredParameters();
            List<ReportParameter> list = parameters.ToList();
            foreach (ReportParameter p in list)
            {
                if (!declared.Contains(p.Name, StringComparer.OrdinalIgnoreCase))
                    throw new ArgumentException("An attempt was made to set a report parameter '" + p.Name + "' that is not defined in this report.");
            }
            foreach (ReportParameter p in list)
                this.parameters[p.Name] = p;
        }

        internal string DisplayName
        {
            get { return Path.GetFileNameWithoutExtension(reportPath ?? reportEmbeddedResource ?? ""); }
        }

        internal string ParameterValue(string name)
        {
            ReportParameter p;
            return parameters.TryGetValue(name, out p) && p.Values.Count > 0 ? p.Values[0] : null;
        }

        internal List<string> DeclaredParameters()
        {
            return Elements("ReportParameter").Select(e => (string)e.Attribute("Name")).ToList();
        }

        /// <summary>The parameters that external images of the report take their source from, in layout order.</summary>
        internal List<string> ImageParameters()
        {
            List<string> names = new List<string>();
            foreach (XElement image in Elements("Image"))
            {
                string value = (string)image.Elements().FirstOrDefault(e => e.Name.LocalName == "Value");
                if (value == null)
                    continue;
                value = value.Replace(" ", "");
                if (value.StartsWith("=Parameters!", StringComparison.OrdinalIgnoreCase) && value.EndsWith(".Value", StringComparison.OrdinalIgnoreCase))
                    names.Add(value.Substring(12, value.Length - 18));
            }
            return names;
        }

        private IEnumerable<XElement> Elements(string localName)
        {
            return Definition().Descendants().Where(e => e.Name.LocalName == localName);
        }

        private XDocument Definition()
        {
            if (definition != null)
                return definition;
            if (!string.IsNullOrEmpty(reportPath))
            {
                definition = XDocument.Load(reportPath);
            }
            else if (!string.IsNullOrEmpty(reportEmbeddedResource))
            {
                using (Stream s = resourceAssembly.GetManifestResourceStream(reportEmbeddedResource))
                {
                    // A missing resource, like a missing definition below, throws
                    // InvalidOperationException here, where ReportViewer raises its own
                    // ReportViewerException types.
                    if (s == null)
                        throw new InvalidOperationException("The report definition '" + reportEmbeddedResource + "' is not embedded in " + resourceAssembly.GetName().Name + ".");
                    definition = XDocument.Load(s);
                }
            }
            else
            {
                throw new InvalidOperationException("The report definition for report '' has not been specified.");
            }
            return definition;
        }
    }
}
