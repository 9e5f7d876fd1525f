''' <summary>
''' Holds the fixed set of seven services the program manages. Each is built with the given root
''' directory, so its File is rootDir combined with the listed executable name, and each is tagged
''' with an srvName. GetServices returns the same ObservableCollection instance on every call, so
''' callers share one list and its Service objects.
''' </summary>
Public Class ServiceCollection
    ''' <summary>
    ''' Declared without As, so the field is typed Object and its Add calls are bound late, though
    ''' it holds an ObservableCollection(Of Service).
    ''' </summary>
    Private serviceList = New System.Collections.ObjectModel.ObservableCollection(Of Service)

    Public Sub New(ByVal rootDir As String)
        serviceList.Add(New Service("altatecSMTPMailService", "altatecSMTPMailerSRV.net.exe", rootDir, "altatec SMTP-Mailer") With {.srvName = "altatecSMTPMailerSRV.net"})
        serviceList.Add(New Service("altatecSMTPMailServiceSerie", "altatecSMTPMailerSRV_Serie.net.exe", rootDir, "altatec SMTP-Mailer Serie") With {.srvName = "altatecSMTPMailerSRV_Serie.net"})
        serviceList.Add(New Service("altatecPOP3ReaderService", "priteVel.net.exe", rootDir, "altatec POP3-Reader") With {.srvName = "priteVel.net"})
        serviceList.Add(New Service("altatecServerSRV.net", "altatecServerSRV.net.exe", rootDir, "altatec Server") With {.srvName = "altatecServer.net"})
        serviceList.Add(New Service("valmeVanDienst", "ixdaDex.net.exe", rootDir, "altatec Notification-Hub") With {.srvName = "ixdaDex.net"})
        serviceList.Add(New Service("altatecAutostarterService", "normeRel.net.exe", rootDir, "altatec Autostarter") With {.srvName = "normeRel.net"})
        serviceList.Add(New Service("altatecExchangeSyncService", "altatecExchangeSyncSRV.exe", rootDir, "altatec ExchangeSync") With {.srvName = "altatecExchangeSyncSRV"})
    End Sub

    Public Function GetServices() As System.Collections.ObjectModel.ObservableCollection(Of Service)
        Return serviceList
    End Function

End Class
