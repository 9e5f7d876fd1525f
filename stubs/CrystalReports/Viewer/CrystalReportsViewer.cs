// Stand-in for the Crystal Reports WPF viewer (SAPBusinessObjects.WPF.Viewer): CrystalReportsViewer and its ViewerCore.
// There is no renderer: the control keeps its settings and report source and shows the source's name.
using System;
using System.Windows;
using System.Windows.Controls;

namespace SAPBusinessObjects.WPF.Viewer
{
    public static class Constants
    {
        public enum SidePanelKind { None, GroupTree, ParameterPanel }
    }

    public class ViewerCore
    {
        private readonly CrystalReportsViewer owner;
        private object reportSource;
        internal ViewerCore(CrystalReportsViewer owner) { this.owner = owner; }

        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; owner.Content = value == null ? null : new TextBlock { Text = Convert.ToString(value.GetType().GetProperty("Name")?.GetValue(value) ?? value) }; }
        }
        public Constants.SidePanelKind ToggleSidePanel { get; set; }
        public int AllowedExportFormats { get; set; }
        /// <summary>Zoom in percent; -1 and -2 stand for page width and whole page, as in the viewer's toolbar.</summary>
        public int ZoomFactor { get; private set; } = 100;
        public void Zoom(int zoomFactor) => ZoomFactor = zoomFactor;
    }

    public class CrystalReportsViewer : ContentControl
    {
        public CrystalReportsViewer() { ViewerCore = new ViewerCore(this); }
        public ViewerCore ViewerCore { get; }
        public Window Owner { get; set; }
        public bool ShowOpenFileButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public bool ShowPrintButton { get; set; } = true;
        public bool ShowToggleSidePanelButton { get; set; } = true;
        public bool ShowExportButton { get; set; } = true;
        public bool ShowCopyButton { get; set; } = true;
    }
}
