/*
 * Exports one designer's section properties to an Access database through the Jet OLE DB provider.
 * The constructor copies Template.mdb from the working directory over Temp.mdb and builds an
 * unopened connection to Temp.mdb. Callers then call Open, Create and Close in that order, and may
 * call DeleteTempData afterwards. If the constructor fails, it shows the error in a message box
 * and leaves Connection null, so every later call does nothing.
 */
using System;
using System.Data.OleDb;
using System.Windows.Forms;
using System.IO;

namespace EC3Lib
{
    public class MDBExporter
    { 
        /// <summary>
        /// Holds the result of Clone on the passed designer rather than the caller's reference.
        /// </summary>
        private EC3Designer Designer = null;
        
        private OleDbConnection Connection = null;
        
        /// <summary>
        /// The database path is appended to this string as is, without quotes.
        /// </summary>
        private string TemplConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" +
                                               "Data Source=";
        
        /// <summary>
        /// Read once, when the exporter is built; the static path helpers below read the current
        /// directory again at call time.
        /// </summary>
        private string WorkingDir = System.Environment.CurrentDirectory;
        
        /// <summary>
        /// Stays empty when the designer is null, and File.Exists then returns false for the empty
        /// path.
        /// </summary>
        private string dbFile = "";

        public MDBExporter(EC3Designer d)
        {
            if(d == null)
                return;

            string templateFile = "";
            try
            {
                Designer = (EC3Designer)d.Clone();

                templateFile = WorkingDir + @"\" + "Template.mdb";

                dbFile = WorkingDir + @"\Temp.mdb";

                // Any old Temp.mdb is deleted first because File.Copy without overwrite throws
                // when the target exists.
                if(File.Exists(templateFile))
                {
                    if(File.Exists(dbFile))
                        File.Delete(dbFile);
                    File.Copy(templateFile, dbFile);
                }

                // If the template is missing but a Temp.mdb from an earlier run exists, that file
                // is reused; the exception is thrown only when neither file exists.
                if(!File.Exists(dbFile))
                    throw new Exception("template file was not found " +
                                        "in application directory.");

                string conn = TemplConnectionString + dbFile;
                // Creating the connection does not open it, so Open must run before Create.
                Connection = new OleDbConnection(conn);
            }
            catch(Exception ex)
            {
                // The error is swallowed after it is shown; the connection stays null.
                MessageBox.Show(ex.Message);
            }
        }

        public void Open()
        {
            // Opening a connection that is already open throws, so Open should be called once per
            // Close.
            if(Connection != null)
                Connection.Open();
        }

        public void Close()
        {
            if(Connection != null)
              Connection.Close();
        }

        public void Create()
        {
            Create(Connection);
        }

        /// <summary>
        /// Call this after Close; the database file is in use while the connection is open.
        /// </summary>
        public void DeleteTempData()
        {
            if(File.Exists(dbFile))
                File.Delete(dbFile);
        }

        /// <summary>
        /// The parameter shadows the field of the same name; the public Create passes that field
        /// in.
        /// </summary>
        private void Create(OleDbConnection Connection)
        {
            if(Connection == null)
                return;
            FillInertiaData(Connection);
            return;
        }

        private void FillInertiaData(OleDbConnection Connection)
        {
            if(Connection == null)
                return;

            // OLE DB binds ? placeholders by position, so the parameters below must be added in
            // the same order as this column list. That is also why their names are empty.
            string InsertQuery = "INSERT INTO [Inertia] " +
	            "([ID],[A],[Iy],[Iz],[iyy],[izz],[Wely],[Welz],[Wply],[Wplz],[It],[Iw]) " +
	            "VALUES (?,?,?,?,?,?,?,?,?,?,?,?)";

            using (OleDbCommand cmd = new OleDbCommand(InsertQuery, Connection))
            {
                cmd.CommandType = System.Data.CommandType.Text;
                // Every export writes ID 1; the string "1" is converted to an integer for the
                // parameter.
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Integer).Value = "1";
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.A;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Iy;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Iz;
                // The iyy and izz columns receive the radii riy and riz.
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.riy;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.riz;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Wely;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Welz;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Wply;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Wplz;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.It;
                cmd.Parameters.Add("", System.Data.OleDb.OleDbType.Double).Value = Designer.Member.Inertia.Iw;

                // Runs on the caller's connection, which must already be open.
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Builds the path from the current directory at call time, which can differ from the
        /// WorkingDir the constructor used.
        /// </summary>
        public static string DatabaseName()
        {
            string dbFilePath = System.Environment.CurrentDirectory + @"\Temp.mdb";
            return dbFilePath;
        }
        
        public static string DatabaseNameTemplate()
        {
            string dbFilePath = System.Environment.CurrentDirectory + @"\Template.mdb";
            return dbFilePath;
        }
    }
}
