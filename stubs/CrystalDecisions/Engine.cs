// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine), which cannot be had here.
// A .rpt file is a plain-text report definition of this stand-in: its first line is Marker, then lines
// "Title: ...", "Table: name[|stored database path]" and "Subreport: name" (the Table lines after a
// Subreport line belong to that subreport). The data comes from SetDataSource's DataSet, or from the
// SQLite database file ("*.mdb") each table is logged on to.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using CrystalDecisions.Shared;
using Mono.Data.Sqlite;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument
    {
        public const string Marker = "CrystalDecisions stand-in report definition";
        internal string Title = "";
        internal DataSet Data;
        private readonly Dictionary<string, ReportDocument> subreports = new Dictionary<string, ReportDocument>();
        public bool IsSubreport { get; private set; }
        public Database Database { get; } = new Database();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();

        public void Load(string path)
        {
            string[] lines = File.ReadAllLines(path);
            if (lines.Length == 0 || lines[0].Trim() != Marker)
                throw new IOException("Load report failed: " + path);
            ReportDocument current = this;
            foreach (string line in lines)
            {
                int colon = line.IndexOf(':');
                if (colon < 0) continue;
                string key = line.Substring(0, colon).Trim(), value = line.Substring(colon + 1).Trim();
                if (key == "Title") Title = value;
                else if (key == "Table")
                {
                    string[] parts = value.Split('|');
                    current.Database.Tables.Add(new Table(parts[0], parts.Length > 1 ? parts[1] : ""));
                }
                else if (key == "Subreport")
                {
                    current = new ReportDocument { IsSubreport = true, Title = value };
                    subreports[value] = current;
                    ReportDefinition.ReportObjects.Add(new SubreportObject(value));
                }
            }
        }

        public void SetDataSource(DataSet dataSet) { Data = dataSet; }

        /// <summary>
        /// Refresh does nothing in this stub, unlike Crystal Reports, where it discards the
        /// report's saved data so that it is fetched again.
        /// </summary>
        public void Refresh() { }

        public ReportDocument OpenSubreport(string name) { return subreports[name]; }

        /// <summary>The report's data as text: the title, then every table with its columns and rows.</summary>
        internal string Render()
        {
            var text = new StringBuilder(Title + Environment.NewLine);
            var reports = new List<ReportDocument> { this };
            reports.AddRange(subreports.Values);
            foreach (ReportDocument report in reports)
                foreach (Table table in report.Database.Tables)
                {
                    DataTable rows = Data != null && Data.Tables.Contains(table.Location) ? Data.Tables[table.Location] : table.Read();
                    text.AppendLine().AppendLine("[" + table.Location + "]");
                    if (rows == null) continue;
                    var names = new List<string>();
                    foreach (DataColumn column in rows.Columns) names.Add(column.ColumnName);
                    text.AppendLine(string.Join("\t", names));
                    foreach (DataRow row in rows.Rows) text.AppendLine(string.Join("\t", row.ItemArray));
                }
            return text.ToString();
        }
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        private readonly List<Table> items = new List<Table>();
        internal void Add(Table table) { items.Add(table); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Table
    {
        private TableLogOnInfo logOnInfo = new TableLogOnInfo();
        public string Location { get; set; }

        internal Table(string location, string server)
        {
            Location = location;
            logOnInfo.ConnectionInfo.ServerName = server;
        }

        public TableLogOnInfo LogOnInfo { get { return logOnInfo; } }

        public void ApplyLogOnInfo(TableLogOnInfo info) { logOnInfo = info; }

        public bool TestConnectivity()
        {
            // Here the connection counts as working only when the logged-on server name is an
            // existing SQLite file whose whole table can be read, whereas Crystal Reports tests
            // the logon to the table's database.
            try { return Read() != null; }
            catch (SqliteException) { return false; }
        }

        /// <summary>The table's rows from the database file it is logged on to; null when there is no such file.</summary>
        internal DataTable Read()
        {
            string file = (logOnInfo.ConnectionInfo.ServerName ?? "").Replace('\\', '/');
            if (!File.Exists(file)) return null;
            using (var connection = new SqliteConnection("Data Source=" + file + ";FailIfMissing=True"))
            using (var adapter = new SqliteDataAdapter("SELECT * FROM [" + Location + "]", connection))
            {
                var rows = new DataTable(Location);
                adapter.Fill(rows);
                return rows;
            }
        }
    }

    public class ReportDefinition
    {
        public ReportObjects ReportObjects { get; } = new ReportObjects();
    }

    public class ReportObjects : IEnumerable
    {
        private readonly List<ReportObject> items = new List<ReportObject>();
        internal void Add(ReportObject item) { items.Add(item); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ReportObject
    {
        public ReportObjectKind Kind { get; protected set; }
    }

    public class SubreportObject : ReportObject
    {
        internal SubreportObject(string name) { Kind = ReportObjectKind.SubreportObject; SubreportName = name; }
        public string SubreportName { get; private set; }
    }
}
