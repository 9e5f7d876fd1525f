Imports System.ComponentModel

Imports Telerik.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView

Imports System.Data.SqlClient
Imports System.Windows.Controls.Primitives

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading


Imports TelerikScheduleView = Telerik.Windows.Controls.ScheduleView
Imports ADODB

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements INotifyPropertyChanged



End Class
