Imports System.ComponentModel
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.altatecResources
Imports EmailSenden.NET
Imports brinoFen.AltatecFenster
Imports Telerik.Windows.Controls

Partial Public Class MainWindow
	Inherits System.Windows.Window
	Implements INotifyPropertyChanged, IMainWindow

End Class
