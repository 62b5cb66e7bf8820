// Stand-in for Crystal Reports' viewer control (CrystalDecisions.Windows.Forms): it shows the report's data as text.
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : Control
    {
        private readonly TextBox page = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, WordWrap = false };
        private object reportSource;

        public CrystalReportViewer() { Controls.Add(page); }

        /// <summary>
        /// In this stub these properties are only stored and change nothing that is shown, unlike
        /// the Crystal Reports viewer, where they pick the view, border, group tree and record
        /// filter.
        /// </summary>
        public int ActiveViewIndex { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public bool DisplayGroupTree { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }

        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                Text = page.Text = value is ReportDocument report ? report.Render() : "";
            }
        }
    }
}
