// Stand-in for ADODB (ActiveX Data Objects) over the Access ODBC driver, which cannot be had here.
// A ".mdb" path names an SQLite database file, read through Mono.Data.Sqlite. The given SQL stays as
// written: the engine turns Access's [Table]![Column] into [Table].[Column] and compares text literals
// and parameters without case (Jet's way); rows come in stored order, as a query without ORDER BY
// returns them from tables without indexes.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum SchemaEnum { adSchemaTables = 20 }

    // Only imported by name (MainForm's frmReport.vb); no member is used.
    public enum DataTypeEnum { adEmpty = 0 }

    public class Connection
    {
        internal SqliteConnection Native;

        // Reads the file path from DBQ=; backslashes become '/', because MONO_IOMAP does not reach
        // the native SQLite library.
        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            Match m = Regex.Match(ConnectionString, @"DBQ\s*=\s*([^;]*)", RegexOptions.IgnoreCase);
            string path = m.Groups[1].Value.Trim().Replace('\\', '/');
            if (!m.Success || !File.Exists(path))
                throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            Native = new SqliteConnection("Data Source=" + path + ";Version=3");
            Native.Open();
        }

        public void Close()
        {
            if (Native != null) Native.Close();
            Native = null;
        }

        // adSchemaTables: one row per table and view, with the columns TABLE_NAME and TABLE_TYPE
        // ("TABLE", "VIEW" or "SYSTEM TABLE"); names keep their exact case.
        public Recordset OpenSchema(SchemaEnum Schema)
        {
            var rs = new Recordset();
            rs.Run("SELECT name AS TABLE_NAME, CASE WHEN name LIKE 'sqlite\\_%' ESCAPE '\\' THEN 'SYSTEM TABLE' ELSE upper(type) END AS TABLE_TYPE " +
                   "FROM sqlite_master WHERE type IN ('table','view')", this);
            return rs;
        }

        internal static string ToSqlite(string sql)
        {
            sql = sql.Replace("]![", "].[");
            return Regex.Replace(sql, @"'(?:[^']|'')*'|\?", "$0 COLLATE NOCASE");
        }
    }

    // A query with ? placeholders, run with the values given to Execute (ADO's Parameters array).
    public class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; }

        public Recordset Execute(object RecordsAffected = null, object Parameters = null, int Options = -1)
        {
            var rs = new Recordset();
            rs.Run(Connection.ToSqlite(CommandText), ActiveConnection, (object[])Parameters);
            return rs;
        }
    }

    public class Field
    {
        public string Name { get; internal set; }
        public object Value { get; internal set; }
    }

    public class Fields
    {
        internal readonly List<Field> List = new List<Field>();

        public int Count { get { return List.Count; } }

        // A field by position or by name (without case, as in ADO).
        public Field this[object Index]
        {
            get
            {
                if (Index is string name)
                    return List.Find(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
                        ?? throw new IndexOutOfRangeException("Item cannot be found in the collection: " + name);
                return List[Convert.ToInt32(Index)];
            }
        }
    }

    // A forward-only, read-only recordset: the rows are read when it opens.
    public class Recordset
    {
        private readonly List<object[]> rows = new List<object[]>();
        private string[] names = new string[0];
        private int position;

        public void Open(object Source, object ActiveConnection)
        {
            Run(Connection.ToSqlite(Convert.ToString(Source)), (Connection)ActiveConnection);
        }

        internal void Run(string sql, Connection cn, object[] values = null)
        {
            rows.Clear();
            position = 0;
            using (var cmd = new SqliteCommand(sql, cn.Native))
            {
                foreach (object value in values ?? new object[0]) cmd.Parameters.Add(new SqliteParameter { Value = value });
                using (var reader = cmd.ExecuteReader())
                {
                    names = new string[reader.FieldCount];
                    for (int i = 0; i < names.Length; i++) names[i] = reader.GetName(i);
                    while (reader.Read())
                    {
                        var row = new object[reader.FieldCount];
                        reader.GetValues(row);
                        rows.Add(row);
                    }
                }
            }
        }

        public bool EOF { get { return position >= rows.Count; } }

        public void MoveNext()
        {
            if (EOF) throw new InvalidOperationException("Either BOF or EOF is True.");
            position++;
        }

        public Fields Fields
        {
            get
            {
                if (EOF) throw new InvalidOperationException("Either BOF or EOF is True.");
                var fields = new Fields();
                for (int i = 0; i < names.Length; i++) fields.List.Add(new Field { Name = names[i], Value = rows[position][i] });
                return fields;
            }
        }

        // The rows from the current one to the end, as [field, row] (ADO's order); moves to EOF.
        public object[,] GetRows()
        {
            var result = new object[names.Length, rows.Count - position];
            for (int r = 0; position < rows.Count; r++, position++)
                for (int f = 0; f < names.Length; f++) result[f, r] = rows[position][f];
            return result;
        }

        public void Close()
        {
            rows.Clear();
        }
    }
}
