// Stand-in for Microsoft's ReportViewer WinForms control (Microsoft.Reporting.WinForms,
// a report renderer that can't be had here), written from this project's callers
// (Culvert's DrainageSchedulePreviewDlg). This file holds the report model: LocalReport,
// ReportDataSource(Collection), ReportParameter and DisplayMode. Only the members those
// callers use exist. The report is never rendered: the RDLC layout named by
// ReportEmbeddedResource is not read or parsed; ReportViewer lists the report's data and
// parameters instead.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Microsoft.Reporting.WinForms
{
    /// <summary>How the viewer shows the report. The stand-in only records it.</summary>
    public enum DisplayMode
    {
        Normal = 0,
        PrintLayout = 1
    }

    /// <summary>A named value for a report parameter.</summary>
    public sealed class ReportParameter
    {
        private readonly StringCollection m_values = new StringCollection();

        public ReportParameter(string name, string value)
        {
            Name = name;
            m_values.Add(value);
        }

        public string Name { get; set; }

        public StringCollection Values { get { return m_values; } }

        public override string ToString()
        {
            var parts = new List<string>();
            foreach (string v in m_values) parts.Add(v ?? "(null)");
            return (Name ?? "") + " = " + string.Join(", ", parts);
        }
    }

    /// <summary>A named data source of a report. Value may be a DataTable, a DataView,
    /// a BindingSource, any IListSource or any IEnumerable.</summary>
    public sealed class ReportDataSource
    {
        public ReportDataSource(string name, object dataSourceValue)
        {
            Name = name;
            Value = dataSourceValue;
        }

        public string Name { get; set; }

        public object Value { get; set; }
    }

    /// <summary>The data sources of a LocalReport.</summary>
    public sealed class ReportDataSourceCollection : Collection<ReportDataSource>
    {
        internal ReportDataSourceCollection() { }

        /// <summary>The data source with the given name (case-insensitive), or null.</summary>
        public ReportDataSource this[string name]
        {
            get
            {
                foreach (ReportDataSource ds in this)
                    if (string.Equals(ds.Name, name, StringComparison.OrdinalIgnoreCase)) return ds;
                return null;
            }
        }

        protected override void InsertItem(int index, ReportDataSource item)
        {
            if (item == null) throw new ArgumentNullException("item");
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, ReportDataSource item)
        {
            if (item == null) throw new ArgumentNullException("item");
            base.SetItem(index, item);
        }
    }

    /// <summary>A report processed locally: names its layout, holds its data sources and
    /// parameter values.</summary>
    public sealed class LocalReport
    {
        private readonly ReportDataSourceCollection m_dataSources = new ReportDataSourceCollection();
        private readonly List<ReportParameter> m_parameters = new List<ReportParameter>();
        private string m_embeddedResource;
        private Assembly m_resourceAssembly;

        internal LocalReport() { }

        /// <summary>Name of the manifest resource holding the report layout (RDLC). As in
        /// the real control, it is looked up in the assembly that set this property (falling
        /// back to the entry assembly). The stand-in only checks that it exists.</summary>
        public string ReportEmbeddedResource
        {
            get { return m_embeddedResource; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                m_embeddedResource = value;
                m_resourceAssembly = Assembly.GetCallingAssembly();
            }
        }

        public ReportDataSourceCollection DataSources { get { return m_dataSources; } }

        /// <summary>Stand-in only (the real control offers GetParameters()): the parameters
        /// set by SetParameters, in the order first set.</summary>
        public ReadOnlyCollection<ReportParameter> Parameters
        {
            get { return m_parameters.AsReadOnly(); }
        }

        /// <summary>Sets the given parameters; one with the name of a parameter already set
        /// replaces it. (The stand-in can't check names against the layout.)</summary>
        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            if (parameters == null) throw new ArgumentNullException("parameters");
            foreach (ReportParameter p in parameters)
            {
                if (p == null) throw new ArgumentNullException("parameters", "A parameter is null.");
                if (string.IsNullOrEmpty(p.Name)) throw new ArgumentException("A parameter has no name.", "parameters");
                int i = m_parameters.FindIndex(q => string.Equals(q.Name, p.Name, StringComparison.OrdinalIgnoreCase));
                if (i >= 0) m_parameters[i] = p; else m_parameters.Add(p);
            }
        }

        /// <summary>The assembly holding ReportEmbeddedResource, or null if it can't be found
        /// (or no resource is named).</summary>
        internal Assembly FindEmbeddedResourceAssembly()
        {
            if (string.IsNullOrEmpty(m_embeddedResource)) return null;
            foreach (Assembly a in new[] { m_resourceAssembly, Assembly.GetEntryAssembly() })
            {
                if (a == null) continue;
                try
                {
                    using (Stream s = a.GetManifestResourceStream(m_embeddedResource))
                        if (s != null) return a;
                }
                catch (Exception) { /* dynamic or odd assembly: treat as not found */ }
            }
            return null;
        }
    }
}
