''' <summary>
''' The typed report the viewer holds as its first ReportSource (MainWindow.Designer). Its .rpt is
''' not in the project: the viewer starts empty, and MainWindow_Invalidated sets the report that
''' the command line names (Crystal_Report.CR_Drucken).
''' </summary>
Public Class CrystalReport1
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
