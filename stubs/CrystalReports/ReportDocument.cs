// Stand-in for Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared): keeps the report file and its data; no renderer, export writes the data as text.
using System;
using System.ComponentModel;
using System.Data;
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
        private DataSet _data;

        /// <summary>The loaded report file's full path.</summary>
        public string FileName { get; private set; }

        public bool IsLoaded { get { return FileName != null; } }

        /// <summary>Reads the report file (its layout is not interpreted).</summary>
        public void Load(string filename)
        {
            string full = Path.GetFullPath(filename);
            File.ReadAllBytes(full);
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

        /// <summary>The report as plain text: its name, then each table's columns and rows, tab-separated.</summary>
        public string ToText()
        {
            if (!IsLoaded) throw new InvalidOperationException("No report is loaded.");
            var sb = new StringBuilder();
            sb.AppendLine(Path.GetFileNameWithoutExtension(FileName));
            if (_data != null)
            {
                foreach (DataTable t in _data.Tables)
                {
                    sb.AppendLine();
                    sb.AppendLine(t.TableName);
                    var names = new string[t.Columns.Count];
                    for (int i = 0; i < names.Length; i++) names[i] = t.Columns[i].ColumnName;
                    sb.AppendLine(string.Join("\t", names));
                    foreach (DataRow r in t.Rows)
                    {
                        var cells = new string[t.Columns.Count];
                        for (int i = 0; i < cells.Length; i++) cells[i] = Convert.ToString(r[i]);
                        sb.AppendLine(string.Join("\t", cells));
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>Writes the report's data as text to the file, whatever the format asked.</summary>
        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            File.WriteAllText(fileName, ToText(), Encoding.UTF8);
        }

        public void Close()
        {
            FileName = null;
            _data = null;
        }
    }
}
