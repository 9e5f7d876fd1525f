// Stand-in for the Crystal Reports runtime, namespace CrystalDecisions.Windows.Forms: the WinForms report viewer.
// There is no renderer: the control keeps its settings and report source and shows the report's name.
using System;
using System.Windows.Forms;

namespace CrystalDecisions.Windows.Forms
{
    public enum PrintMode { ActiveX, PrintToPrinter, PrintOutputController }
    public enum ToolPanelViewType { None, GroupTree, ParameterPanel }

    public class ZoomEventArgs : EventArgs
    {
        public ZoomEventArgs(int currentZoomFactor, int newZoomFactor) { CurrentZoomFactor = currentZoomFactor; NewZoomFactor = newZoomFactor; }
        public int CurrentZoomFactor { get; }
        public int NewZoomFactor { get; }
    }

    public delegate void ZoomEventHandler(object source, ZoomEventArgs e);

    public class CrystalReportViewer : Control
    {
        private object reportSource;
        private int zoom = 100;

        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; Text = (value as CrystalReports.Engine.ReportDocument)?.Name ?? ""; Invalidate(); }
        }
        public int ActiveViewIndex { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public bool DisplayStatusBar { get; set; } = true;
        public bool DisplayToolbar { get; set; } = true;
        public bool ShowLogo { get; set; } = true;
        public bool ShowPrintButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public bool ShowGroupTreeButton { get; set; } = true;
        public bool ShowParameterPanelButton { get; set; } = true;
        public bool ShowGotoPageButton { get; set; } = true;
        public bool ShowExportButton { get; set; } = true;
        public bool ShowCopyButton { get; set; } = true;
        public int AllowedExportFormats { get; set; }
        public PrintMode PrintMode { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; } = ToolPanelViewType.GroupTree;

        public event ZoomEventHandler ViewZoom;

        /// <summary>Sets the zoom in percent and raises ViewZoom.</summary>
        public void Zoom(int zoomLevel)
        {
            int old = zoom;
            zoom = zoomLevel;
            ViewZoom?.Invoke(this, new ZoomEventArgs(old, zoomLevel));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor);
        }
    }
}
