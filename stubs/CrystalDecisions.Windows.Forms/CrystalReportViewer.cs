// Stand-in for the Crystal Reports WinForms viewer (CrystalDecisions.Windows.Forms.dll), written from its callers
// in 017 (the report forms and their Designer files). There is no Crystal renderer here: the viewer shows on a
// plain white page what the report document's API holds (its layout name and parameter values), nothing of the
// layout itself. The toolbar settings are kept; the stand-in has no toolbar or panels to show or hide.
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None,
        GroupTree,
        ParameterPanel
    }

    public class CrystalReportViewer : UserControl
    {
        private object _reportSource;

        public CrystalReportViewer()
        {
            BackColor = SystemColors.AppWorkspace;
            DoubleBuffered = true;
            ResizeRedraw = true;
        }

        /// <summary>The report shown (a ReportDocument).</summary>
        public object ReportSource
        {
            get => _reportSource;
            set
            {
                _reportSource = value;
                Invalidate();
            }
        }

        public int ActiveViewIndex { get; set; }
        public bool ShowGroupTreeButton { get; set; } = true;
        public bool ShowParameterPanelButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public ToolPanelViewType ToolPanelView { get; set; } = ToolPanelViewType.GroupTree;

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!(_reportSource is ReportDocument report)) return;
            var page = new Rectangle(10, 10, ClientSize.Width - 20, ClientSize.Height - 20);
            if (page.Width <= 0 || page.Height <= 0) return;
            e.Graphics.FillRectangle(Brushes.White, page);
            e.Graphics.DrawRectangle(Pens.Gray, page);
            float y = page.Top + 10;
            foreach (var line in report.TextLines())
            {
                e.Graphics.DrawString(line, Font, Brushes.Black, page.Left + 10, y);
                y += Font.GetHeight(e.Graphics) + 2;
            }
        }
    }
}
