// Stand-in for Crystal Reports' CrystalDecisions.Shared: the logon values a report's tables are pointed at.
namespace CrystalDecisions.Shared
{
    public class ConnectionInfo
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
    }

    public class TableLogOnInfo
    {
        public ConnectionInfo ConnectionInfo { get; set; } = new ConnectionInfo();
    }

    public enum ReportObjectKind
    {
        FieldObject = 0,
        SubreportObject = 1
    }
}
