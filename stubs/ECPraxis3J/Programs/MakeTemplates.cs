// Build step of the connection-library stand-in (run by Mono's csharp): makes the SQLite database templates in the
// current folder from the SQL script named by SQL; a line ".open <file>" starts the next template.
using Mono.Data.Sqlite;
SqliteConnection db = null;
foreach (var line in System.IO.File.ReadAllLines(System.Environment.GetEnvironmentVariable("SQL"))) {
    if (line.StartsWith(".open ")) {
        if (db != null) db.Close();
        System.IO.File.Delete(line.Substring(6));
        db = new SqliteConnection("Data Source=" + line.Substring(6));
        db.Open();
    } else if (line.Trim().Length > 0 && !line.StartsWith("--")) {
        var command = db.CreateCommand();
        command.CommandText = line;
        command.ExecuteNonQuery();
    }
}
db.Close();
