Imports System.Net.Mail
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data

Partial Class MainWindow
    Inherits System.Windows.Window

#Region "Events"

#End Region

#Region "Functions & Subs"

#End Region

End Class
