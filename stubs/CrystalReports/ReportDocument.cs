// Stand-in for Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared): reads a plain-text report file, lays its data out as text, exports it as text or as a PDF (through PDFsharp).
//
// The report file format this stand-in reads (plain text, one statement a line; blank lines and
// lines starting with ';' are skipped; keywords are upper case, followed by one space):
//   TITLE <text>              the report's title, printed first (the file's name when absent)
//   TABLE <name>              starts a section showing one table of the data: the table of that
//                             name, else, when <name> is a number, the data's table at that
//                             position (0 first, as the callers index dsReport.Tables); a table the
//                             data lacks is an error. TABLE * shows every table of the data.
//   COLUMNS <a>, <b>, ...     the columns the section shows, in that order (a column the table
//                             lacks is an error); absent or *: all the table's columns.
//   SQL <select statement>    optional: the query that fetches the report's data where the
//                             program runs the report on its own (Reports Pro); the stand-in does
//                             not run it.
// Each section prints its column names, a rule, then one line a row, in fixed-width columns.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
namespace CrystalDecisions.Shared
{
    public enum ExportFormatType
    {
        NoFormat = 0,
        CrystalReport = 1,
        RichText = 2,
        WordForWindows = 3,
        Excel = 4,
        PortableDocFormat = 5
    }
}
namespace CrystalDecisions.CrystalReports.Engine
{
    using CrystalDecisions.Shared;

    public class ReportDocument : Component
    {
        private const int MaxColumnWidth = 40;

        private DataSet _data;
        private readonly List<KeyValuePair<string, string>> _sections = new List<KeyValuePair<string, string>>();

        /// <summary>The loaded report file's full path.</summary>
        public string FileName { get; private set; }

        public bool IsLoaded { get { return FileName != null; } }

        /// <summary>The report's title (TITLE line, else the file's name).</summary>
        public string Title { get; private set; }

        /// <summary>The report's own query (SQL line), or "" when it has none.</summary>
        public string CommandText { get; private set; }

        /// <summary>Reads the report file.</summary>
        public void Load(string filename)
        {
            string full = Path.GetFullPath(filename);
            string title = null, sql = "";
            _sections.Clear();
            foreach (string raw in File.ReadAllLines(full))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith(";")) continue;
                int sp = line.IndexOf(' ');
                string key = sp < 0 ? line : line.Substring(0, sp);
                string rest = sp < 0 ? "" : line.Substring(sp + 1).Trim();
                switch (key)
                {
                    case "TITLE": title = rest; break;
                    case "SQL": sql = rest; break;
                    case "TABLE": _sections.Add(new KeyValuePair<string, string>(rest, "*")); break;
                    case "COLUMNS":
                        if (_sections.Count == 0) throw new InvalidDataException(full + ": COLUMNS before any TABLE.");
                        _sections[_sections.Count - 1] = new KeyValuePair<string, string>(_sections[_sections.Count - 1].Key, rest == "" ? "*" : rest);
                        break;
                    default: throw new InvalidDataException(full + ": unknown statement " + key + ".");
                }
            }
            Title = title ?? Path.GetFileNameWithoutExtension(full);
            CommandText = sql;
            FileName = full;
        }

        /// <summary>Keeps the data the report shows: a DataSet or a DataTable.</summary>
        public void SetDataSource(object dataSource)
        {
            var ds = dataSource as DataSet;
            if (ds == null)
            {
                var table = dataSource as DataTable;
                if (table == null) throw new ArgumentException("The data source must be a DataSet or a DataTable.", "dataSource");
                ds = new DataSet();
                ds.Tables.Add(table.Copy());
            }
            _data = ds;
        }

        /// <summary>The report laid out as text: its title, then each section's columns and rows.</summary>
        public string ToText()
        {
            if (!IsLoaded) throw new InvalidOperationException("No report is loaded.");
            var sb = new StringBuilder();
            sb.AppendLine(Title);
            foreach (var section in _sections)
            {
                if (section.Key == "*")
                {
                    if (_data != null) foreach (DataTable t in _data.Tables) AppendTable(sb, t, "*");
                }
                else AppendTable(sb, FindTable(section.Key), section.Value);
            }
            return sb.ToString();
        }

        private DataTable FindTable(string name)
        {
            int index;
            if (_data != null && _data.Tables.Contains(name)) return _data.Tables[name];
            if (_data != null && int.TryParse(name, NumberStyles.None, CultureInfo.InvariantCulture, out index) && index < _data.Tables.Count) return _data.Tables[index];
            throw new InvalidOperationException("The report " + Path.GetFileName(FileName) + " shows table " + name + ", which its data lacks.");
        }

        private static void AppendTable(StringBuilder sb, DataTable t, string columnList)
        {
            var cols = new List<DataColumn>();
            if (columnList == "*") foreach (DataColumn c in t.Columns) cols.Add(c);
            else
            {
                foreach (string name in columnList.Split(','))
                {
                    string n = name.Trim();
                    if (!t.Columns.Contains(n)) throw new InvalidOperationException("The report's table " + t.TableName + " lacks column " + n + ".");
                    cols.Add(t.Columns[n]);
                }
            }
            var cells = new List<string[]>();
            var widths = new int[cols.Count];
            var head = new string[cols.Count];
            for (int i = 0; i < cols.Count; i++) { head[i] = cols[i].ColumnName; widths[i] = head[i].Length; }
            cells.Add(head);
            foreach (DataRow r in t.Rows)
            {
                if (r.RowState == DataRowState.Deleted) continue;
                var line = new string[cols.Count];
                for (int i = 0; i < cols.Count; i++)
                {
                    line[i] = Format(r[cols[i]]).Replace("\r", " ").Replace("\n", " ");
                    widths[i] = Math.Max(widths[i], line[i].Length);
                }
                cells.Add(line);
            }
            for (int i = 0; i < widths.Length; i++) widths[i] = Math.Min(widths[i], MaxColumnWidth);
            sb.AppendLine();
            for (int n = 0; n < cells.Count; n++)
            {
                sb.AppendLine(Join(cells[n], widths));
                if (n == 0)
                {
                    var rule = new string[widths.Length];
                    for (int i = 0; i < widths.Length; i++) rule[i] = new string('-', widths[i]);
                    sb.AppendLine(Join(rule, widths));
                }
            }
        }

        private static string Format(object value)
        {
            if (value is DateTime)
            {
                var d = (DateTime)value;
                return d.TimeOfDay == TimeSpan.Zero ? d.ToShortDateString() : d.ToString();
            }
            return Convert.ToString(value);
        }

        private static string Join(string[] cells, int[] widths)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < cells.Length; i++)
            {
                string c = cells[i].Length > widths[i] ? cells[i].Substring(0, widths[i]) : cells[i];
                if (i > 0) sb.Append("  ");
                sb.Append(i == cells.Length - 1 ? c : c.PadRight(widths[i]));
            }
            return sb.ToString().TrimEnd();
        }

        /// <summary>Writes the report to the file: a PDF for PortableDocFormat, its text for any other format.</summary>
        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            string text = ToText();
            if (formatType == ExportFormatType.PortableDocFormat) PdfExport.Write(text, fileName);
            else File.WriteAllText(fileName, text, Encoding.UTF8);
        }

        public void Close()
        {
            FileName = null;
            _data = null;
        }
    }
}
