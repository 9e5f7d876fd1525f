Imports Newtonsoft.Json

''' <summary>
''' The records of the TeamViewer web API that the device list, the QuickSupport list and the
''' properties dialog show (read by Funktionen).
''' </summary>
Namespace DataType

    Public Class Group
        Public Property GroupId As String = ""
        Public Property GroupName As String = ""
    End Class

    Public Class Device
        Public Property deviceID As String = ""
        Public Property remotecontrolID As String = ""
        Public Property AliasD As String = ""
        Public Property groupID As String = ""
        ''' <summary>"Online" or "Offline".</summary>
        Public Property OnlineJN As String = ""
    End Class

    Public Class EndCustomer
        Public Property Name As String = ""
    End Class

    Public Class InstantSupportInfo
        Public Property SessionCode As String = ""
        ''' <summary>"Open" or "Closed".</summary>
        Public Property SessionState As String = ""
        ''' <summary>"true" or "false".</summary>
        Public Property OnlineJN As String = ""
        Public Property SupporterLink As String = ""
        Public Property EndCustomer As New EndCustomer
    End Class

    ''' <summary>The body of a device update that moves the device into another group.</summary>
    Public Class MoveGroupType
        <JsonProperty("groupid")>
        Public Property groupID As String = ""
    End Class

End Namespace
