Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports cytevia.DataType

''' <summary>
''' Calls of the TeamViewer web API with the account token (Window1.myToken). The service address is the
''' setting teamviewer_api_url.
''' </summary>
Public Module Funktionen

    Private Function Anfrage(ByVal sMethode As String, ByVal sPfad As String, Optional ByVal oDaten As Object = Nothing) As JObject
        Using client As New WebClient()
            client.Encoding = Encoding.UTF8
            client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Window1.myToken
            Dim sUrl As String = brinoFen.altatecClass.getREG("teamviewer_api_url", "https://webapi.teamviewer.com/api/v1/").TrimEnd("/"c) & "/" & sPfad
            Dim sAntwort As String
            If sMethode = "GET" Then
                sAntwort = client.DownloadString(sUrl)
            Else
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                sAntwort = client.UploadString(sUrl, sMethode, If(oDaten Is Nothing, "", JsonConvert.SerializeObject(oDaten)))
            End If
            If sAntwort.Trim = "" Then Return New JObject
            Return JObject.Parse(sAntwort)
        End Using
    End Function

    Private Function Liste(ByVal oAntwort As JObject, ByVal sName As String) As IEnumerable(Of JObject)
        If oAntwort(sName) Is Nothing Then Return New JObject() {}
        Return oAntwort(sName).Children(Of JObject)()
    End Function

    Private Function Geraete(ByVal sPfad As String) As Device()
        Return Liste(Anfrage("GET", sPfad), "devices").Select(Function(d) New Device With {
            .deviceID = d.Value(Of String)("device_id"), .remotecontrolID = d.Value(Of String)("remotecontrol_id"),
            .AliasD = If(d.Value(Of String)("alias"), ""), .groupID = d.Value(Of String)("groupid"),
            .OnlineJN = d.Value(Of String)("online_state")}).ToArray()
    End Function

    Public Function GetGroupsOfAccount() As Group()
        Return Liste(Anfrage("GET", "groups"), "groups").Select(Function(g) New Group With {
            .GroupId = g.Value(Of String)("id"), .GroupName = If(g.Value(Of String)("name"), "")}).ToArray()
    End Function

    Public Function GetAllDevices() As Device()
        Return Geraete("devices")
    End Function

    Public Function GetGroupDevices(ByVal sGroupID As String) As Device()
        Return Geraete("devices?groupid=" & Uri.EscapeDataString(sGroupID))
    End Function

    Public Function GetDeviceforSettings(ByVal sDeviceID As String) As Device()
        Return Geraete("devices/" & Uri.EscapeDataString(sDeviceID))
    End Function

    Public Sub DeleteDevice(ByVal sDeviceID As String)
        Anfrage("DELETE", "devices/" & Uri.EscapeDataString(sDeviceID))
    End Sub

    Public Sub MovetoGroup(ByVal sDeviceID As String, ByVal move As MoveGroupType)
        Anfrage("PUT", "devices/" & Uri.EscapeDataString(sDeviceID), move)
    End Sub

    ''' <summary>Adds a computer (TeamViewer ID without the "r") to a group of the account.</summary>
    Public Sub AddDevice(ByVal sTVID As String, ByVal sAlias As String, ByVal sGroupID As String, ByVal sPasswort As String)
        Anfrage("POST", "devices", New With {.remotecontrol_id = "r" & sTVID, .alias = sAlias, .groupid = sGroupID, .password = sPasswort})
    End Sub

    ''' <summary>The QuickSupport sessions of the account.</summary>
    Public Function GetSessionsDataQS() As InstantSupportInfo()
        Return Liste(Anfrage("GET", "sessions"), "sessions").Select(Function(s) New InstantSupportInfo With {
            .SessionCode = s.Value(Of String)("code"), .SessionState = s.Value(Of String)("state"),
            .OnlineJN = LCase(s.Value(Of String)("online")), .SupporterLink = s.Value(Of String)("supporter_link"),
            .EndCustomer = New EndCustomer With {.Name = If(s("end_customer")?.Value(Of String)("name"), "")}}).ToArray()
    End Function

End Module
