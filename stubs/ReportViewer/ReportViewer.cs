// Stand-in for Microsoft's ReportViewer WinForms control (Microsoft.Reporting.WinForms,
// a report renderer that can't be had here), written from this project's callers
// (Culvert's DrainageSchedulePreviewDlg). It does NOT render RDLC report layouts: on
// RefreshReport it lists the report's data and parameters instead - a read-only text
// naming the embedded report (and whether that resource exists), the display mode and
// each parameter (name = value), and a read-only grid per data source showing a snapshot
// of its rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    /// <summary>Shows a LocalReport: its parameters and the rows of its data sources.</summary>
    public class ReportViewer : UserControl
    {
        private const string StandInNote =
            "Stand-in report viewer: Microsoft's ReportViewer is not available here, so the " +
            "report layout is not rendered; its parameters and data are listed instead.";

        private readonly LocalReport m_localReport = new LocalReport();
        private readonly TextBox m_info;
        private readonly Splitter m_splitter;
        private readonly TabControl m_tabs;
        private DisplayMode m_displayMode = DisplayMode.Normal;

        public ReportViewer()
        {
            m_tabs = new TabControl { Name = "dataTabs", Dock = DockStyle.Fill };
            m_splitter = new Splitter { Name = "infoSplitter", Dock = DockStyle.Top, Height = 4 };
            m_info = new TextBox
            {
                Name = "reportInfo",
                Dock = DockStyle.Top,
                Multiline = true,
                ReadOnly = true,
                WordWrap = true,
                ScrollBars = ScrollBars.Vertical,
                BackColor = SystemColors.Info,
                ForeColor = SystemColors.InfoText,
                Text = StandInNote + "\r\n\r\n(No report processed yet.)"
            };
            // Docking runs from the last control added to the first: info on top, then the
            // splitter under it, then the data tabs filling the rest.
            Controls.Add(m_tabs);
            Controls.Add(m_splitter);
            Controls.Add(m_info);
            SizeInfoBox();
        }

        /// <summary>The report shown by this viewer.</summary>
        public LocalReport LocalReport { get { return m_localReport; } }

        /// <summary>The display mode last set by SetDisplayMode (only recorded and shown).</summary>
        public DisplayMode DisplayMode { get { return m_displayMode; } }

        public void SetDisplayMode(DisplayMode mode)
        {
            m_displayMode = mode;
        }

        /// <summary>Lists the report's parameters and a snapshot of each data source's rows.</summary>
        public void RefreshReport()
        {
            var text = new StringBuilder();
            text.Append(StandInNote).Append("\r\n\r\n");

            string res = m_localReport.ReportEmbeddedResource;
            if (string.IsNullOrEmpty(res))
            {
                text.Append("Report: (no embedded report named)\r\n");
            }
            else
            {
                Assembly found = m_localReport.FindEmbeddedResourceAssembly();
                text.Append("Report: ").Append(res).Append(found != null
                    ? "  (embedded resource found in " + found.GetName().Name + ")"
                    : "  (embedded resource NOT found)").Append("\r\n");
            }
            text.Append("Display mode: ").Append(m_displayMode).Append("\r\n\r\n");

            text.Append("Parameters:");
            if (m_localReport.Parameters.Count == 0) text.Append(" (none)");
            text.Append("\r\n");
            foreach (ReportParameter p in m_localReport.Parameters)
                text.Append("  ").Append(Indent(p.ToString(), "      ")).Append("\r\n");

            text.Append("\r\nData sources:");
            if (m_localReport.DataSources.Count == 0) text.Append(" (none)");
            text.Append("\r\n");

            foreach (TabPage old in m_tabs.TabPages) old.Dispose();
            m_tabs.TabPages.Clear();

            for (int i = 0; i < m_localReport.DataSources.Count; i++)
            {
                ReportDataSource ds = m_localReport.DataSources[i];
                string name = string.IsNullOrEmpty(ds.Name) ? "(unnamed)" : ds.Name;
                string source;
                DataTable table;
                try
                {
                    table = Snapshot(ds.Value, out source);
                }
                catch (Exception ex)
                {
                    table = null;
                    source = "could not be read: " + ex.Message;
                }

                text.Append("  ").Append(name).Append(": ");
                if (table != null)
                    text.Append(table.Rows.Count).Append(" row(s), ").Append(table.Columns.Count).Append(" column(s), from ");
                text.Append(source).Append("\r\n");

                var page = new TabPage(name + (table != null ? " (" + table.Rows.Count + ")" : ""))
                {
                    Name = "dataPage" + i
                };
                if (table != null)
                {
                    page.Controls.Add(MakeGrid("dataGrid" + i, table));
                }
                else
                {
                    page.Controls.Add(new Label
                    {
                        Dock = DockStyle.Fill,
                        Text = name + ": " + source,
                        TextAlign = ContentAlignment.MiddleCenter
                    });
                }
                m_tabs.TabPages.Add(page);
            }

            m_info.Text = text.ToString().TrimEnd() + "\r\n";
            SizeInfoBox();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            SizeInfoBox();
        }

        private void SizeInfoBox()
        {
            // A few spare lines for wrapped long lines; the splitter lets the user resize it.
            int lines = m_info.Lines.Length + 3;
            lines = Math.Max(4, Math.Min(16, lines));
            m_info.Height = lines * m_info.Font.Height + 8;
        }

        private static string Indent(string s, string indent)
        {
            if (s == null) return "";
            s = s.Replace("\r\n", "\n").Replace('\r', '\n');
            return s.Replace("\n", "\r\n" + indent);
        }

        private static DataGridView MakeGrid(string name, DataTable table)
        {
            return new DataGridView
            {
                Name = name,
                Dock = DockStyle.Fill,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                BackgroundColor = SystemColors.Window,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells,
                DataSource = table
            };
        }

        /// <summary>A copy of the rows a data source value leads to, or null (with the
        /// reason in <paramref name="source"/>) if it leads to none.</summary>
        private static DataTable Snapshot(object value, out string source)
        {
            var path = new List<string>();
            for (int depth = 0; depth < 8; depth++)
            {
                if (value == null)
                {
                    path.Add("nothing (the value is null)");
                    source = string.Join(" -> ", path);
                    return null;
                }

                var bs = value as BindingSource;
                if (bs != null)
                {
                    path.Add(string.IsNullOrEmpty(bs.DataMember)
                        ? "BindingSource"
                        : "BindingSource (DataMember \"" + bs.DataMember + "\")");
                    value = bs.List;
                    continue;
                }

                var dt = value as DataTable;
                if (dt != null)
                {
                    path.Add("DataTable \"" + dt.TableName + "\"");
                    source = string.Join(" -> ", path);
                    return dt.Copy();
                }

                var dv = value as DataView;
                if (dv != null)
                {
                    path.Add(dv.Table != null ? "DataView of table \"" + dv.Table.TableName + "\"" : "DataView");
                    source = string.Join(" -> ", path);
                    return dv.Table != null ? dv.ToTable() : new DataTable();
                }

                var ls = value as IListSource;
                if (ls != null && !ls.ContainsListCollection)
                {
                    path.Add(value.GetType().Name);
                    value = ls.GetList();
                    continue;
                }
                if (ls != null)
                {
                    path.Add(value.GetType().Name + " (a list of lists; name one of its lists, e.g. with a BindingSource DataMember)");
                    source = string.Join(" -> ", path);
                    return null;
                }

                var en = value as IEnumerable;
                if (en != null && !(value is string))
                {
                    path.Add(value.GetType().Name);
                    source = string.Join(" -> ", path);
                    return FromEnumerable(en);
                }

                path.Add(value.GetType().Name + " (not a list)");
                source = string.Join(" -> ", path);
                return null;
            }
            source = string.Join(" -> ", path) + " -> ... (too deep)";
            return null;
        }

        /// <summary>A table with a column per public property of the items (or a single
        /// "Value" column for simple items such as numbers and strings).</summary>
        private static DataTable FromEnumerable(IEnumerable items)
        {
            var rows = new List<object>();
            foreach (object o in items) rows.Add(o);

            PropertyDescriptorCollection props = null;
            var typed = items as ITypedList;
            if (typed != null) props = typed.GetItemProperties(null);
            if ((props == null || props.Count == 0) && rows.Count > 0 && rows[0] != null && !IsSimple(rows[0].GetType()))
                props = TypeDescriptor.GetProperties(rows[0]);
            if ((props == null || props.Count == 0) && rows.Count == 0)
            {
                Type itemType = ItemType(items.GetType());
                if (itemType != null && !IsSimple(itemType)) props = TypeDescriptor.GetProperties(itemType);
            }

            var table = new DataTable("Items");
            if (props == null || props.Count == 0)
            {
                table.Columns.Add("Value", typeof(object));
                foreach (object o in rows) table.Rows.Add(o ?? DBNull.Value);
                return table;
            }

            var used = new List<PropertyDescriptor>();
            foreach (PropertyDescriptor pd in props)
            {
                if (table.Columns.Contains(pd.Name)) continue;
                Type t = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
                table.Columns.Add(pd.Name, IsSimple(t) ? t : typeof(object));
                used.Add(pd);
            }
            foreach (object o in rows)
            {
                DataRow r = table.NewRow();
                if (o != null)
                {
                    for (int c = 0; c < used.Count; c++)
                    {
                        object v;
                        try { v = used[c].GetValue(o); }
                        catch (Exception ex) { v = "(error: " + ex.Message + ")"; if (table.Columns[c].DataType != typeof(object)) v = DBNull.Value; }
                        r[c] = v ?? DBNull.Value;
                    }
                }
                table.Rows.Add(r);
            }
            return table;
        }

        private static bool IsSimple(Type t)
        {
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal)
                || t == typeof(DateTime) || t == typeof(TimeSpan) || t == typeof(Guid)
                || t == typeof(DateTimeOffset);
        }

        private static Type ItemType(Type listType)
        {
            if (listType.IsArray) return listType.GetElementType();
            foreach (Type i in listType.GetInterfaces())
                if (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>))
                    return i.GetGenericArguments()[0];
            return null;
        }
    }
}
