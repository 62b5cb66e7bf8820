// Stand-in for the connection library's ECPraxis3JSolver.dll: the database (MDB) and input-file exporters.
// A connection's database is an SQLite file copied from its template; the input file is plain text.
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Text;
using Mono.Data.Sqlite;
using UILibrary;

namespace ECPraxis3JSolver
{
    static class Fields
    {
        // Backslash paths, as the callers write them, on any system.
        public static string Path(string p) { return p.Replace('\\', System.IO.Path.DirectorySeparatorChar); }

        public static bool IsScalar(object v) { return v == null || v is string || v.GetType().IsPrimitive; }

        public static string Text(object v) { return Convert.ToString(v, CultureInfo.InvariantCulture); }
    }

    public abstract class MDB_Exporter
    {
        readonly SqliteConnection db;

        protected MDB_Exporter(ConnectionBase connection, string folder, string fileName, string templateFolder, string template)
        {
            string file = System.IO.Path.Combine(Fields.Path(folder), fileName);
            File.Copy(System.IO.Path.Combine(Fields.Path(templateFolder), template + ".mdb"), file, true);
            db = new SqliteConnection("Data Source=" + file);
        }

        // Makes table [name] anew with one row per item of rows: the public fields of each item's parts
        // (nested value objects as text, or left out with scalarsOnly).
        void Write(string table, IList rows, bool scalarsOnly, params Func<object, object>[] parts)
        {
            string cols = null, pars = null;
            foreach (object row in rows)
            {
                var names = new ArrayList(); var values = new ArrayList();
                foreach (var part in parts)
                {
                    object value = part(row);
                    foreach (var f in value.GetType().GetFields())
                    {
                        object v = f.GetValue(value);
                        if (scalarsOnly && !Fields.IsScalar(v)) continue;
                        names.Add(f.Name); values.Add(Fields.IsScalar(v) ? v : v.ToString());
                    }
                }
                if (cols == null)
                {
                    cols = "[" + string.Join("], [", (string[])names.ToArray(typeof(string))) + "]";
                    pars = "@p0";
                    for (int i = 1; i < names.Count; i++) pars += ", @p" + i;
                    Execute("DROP TABLE IF EXISTS [" + table + "]");
                    Execute("CREATE TABLE [" + table + "] (" + cols + ")");
                }
                Execute("INSERT INTO [" + table + "] (" + cols + ") VALUES (" + pars + ")", values.ToArray());
            }
        }

        void Write(string table, object value) { Write(table, new[] { value }, false, v => v); }

        void Execute(string sql, params object[] values)
        {
            db.Open();
            try
            {
                using (var cmd = db.CreateCommand())
                {
                    cmd.CommandText = sql;
                    for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                    cmd.ExecuteNonQuery();
                }
            }
            finally { db.Close(); }
        }

        public void Member(string table, Membervalues value) { Write(table, value); }
        public void Bolt(string table, Boltvalues value) { Write(table, value); }
        public void LegChannel(string table, LegChannelvalues value) { Write(table, value); }
        public void PlateBolts(string table, PlateBoltsValues value) { Write(table, value); }
        public void EndPlateBolts(string table, EndplateBoltsvalues value) { Write(table, value); }
        public void BasePlateBolts(string table, BaseplateBoltsvalues value) { Write(table, value); }
        public void Section(string table, Sectionsvalues value) { Write(table, value); }

        // The connection's own values and the scalar values of its Data, in one row.
        public void Other(string table, ConnectionBase connection)
        {
            Write(table, new[] { connection }, true, c => c, c => ((ConnectionBase)c).DataObject);
        }

        // One row per load case in [loadCasesTable]; one row per result in the template's [resultsTable]:
        // the combination, the force and the resistance of the check, and its fail flag in column Fails.
        // The last two arguments are taken and not used by this stand-in.
        public void Outputs(string loadCasesTable, string resultsTable, ConnectionBase connection, bool unused, string unusedText)
        {
            Write(loadCasesTable, connection.LoadCases, true, lc => lc);
            Execute("DELETE FROM [" + resultsTable + "]");
            foreach (ComboOutput o in connection.Results)
                Execute("INSERT INTO [" + resultsTable + "] (Combination, Force, Resistance, Fails) VALUES (@p0, @p1, @p2, @p3)", o.ID, o.Force, o.Resistance, o.ComboFails);
        }
    }

    public class BeamColumnDoubleCleatMDB_Exporter : MDB_Exporter
    {
        public BeamColumnDoubleCleatMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "BeamColumnDoubleCleat") { }
    }
    public class BeamColumnPlateMDB_Exporter : MDB_Exporter
    {
        public BeamColumnPlateMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "BeamColumnPlate") { }
    }
    public class BeamOnBeamMDB_Exporter : MDB_Exporter
    {
        public BeamOnBeamMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "BeamOnBeam") { }
    }
    public class FlangeWebPlatesBeamsMDB_Exporter : MDB_Exporter
    {
        public FlangeWebPlatesBeamsMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "FlangeWebPlatesBeamsContinue") { }
    }
    public class EndPlateBeamColumnMDB_Exporter : MDB_Exporter
    {
        public EndPlateBeamColumnMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "EndPlateBeamColumn") { }
    }
    public class EndPlateBeamSplicesMDB_Exporter : MDB_Exporter
    {
        public EndPlateBeamSplicesMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "EndPlateBeamSplices") { }
    }
    public class ColumnBasePlateMDB_Exporter : MDB_Exporter
    {
        public ColumnBasePlateMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "ColumnBasePlate") { }
    }
    public class BracingMDB_Exporter : MDB_Exporter
    {
        public BracingMDB_Exporter(ConnectionBase c, string folder, string file, string templates) : base(c, folder, file, templates, "Bracing") { }
    }

    // Writes a connection's input file: a plain-text list "name = value" of its values, its Data
    // (nested values as Object.field) and its load cases.
    public class FileExporter
    {
        public void Save(string path, ConnectionBase connection)
        {
            var text = new StringBuilder();
            Append(text, "", connection);
            Append(text, "Data.", connection.DataObject);
            for (int i = 0; i < connection.LoadCases.Count; i++) Append(text, "LoadCases(" + i + ").", connection.LoadCases[i]);
            File.WriteAllText(Fields.Path(path), text.ToString());
        }

        static void Append(StringBuilder text, string prefix, object value)
        {
            foreach (var f in value.GetType().GetFields())
            {
                object v = f.GetValue(value);
                if (v is ICollection) continue;
                if (Fields.IsScalar(v)) text.Append(prefix).Append(f.Name).Append(" = ").Append(Fields.Text(v)).Append("\n");
                else Append(text, prefix + f.Name + ".", v);
            }
        }
    }

    public class BeamColumnDoubleCleatFileExporter : FileExporter { }
    public class BeamColumnPlateFileExporter : FileExporter { }
    public class BeamOnBeamFileExporter : FileExporter { }
    public class EndPlateBeamColumnFileExporter : FileExporter { }
    public class BracingFileExporter : FileExporter { }
}
