Imports Newtonsoft.Json

''' <summary>
''' A CleverReach receiver group as the REST API lists it (groups.json).
''' </summary>
Public Class Gruppe
    Public Property ID As String
    Public Property Name As String
End Class

''' <summary>
''' A receiver of a CleverReach group as the REST API lists it (groups.json/&lt;id&gt;/receivers).
''' </summary>
Public Class Receivers
    Public Property ID As String
    Public Property email As String
End Class

''' <summary>
''' A custom receiver attribute for CleverReach; ToString gives the JSON body that is posted to
''' groups.json/0/attributes.
''' </summary>
Public Class Attribute
    Public Sub New(ByVal name As String, ByVal type As String, ByVal description As String, ByVal preview As String)
        Me.Name = name
        Me.Type = type
        Me.Description = description
        Me.Preview = preview
    End Sub

    <JsonProperty("name")> Public Property Name As String
    <JsonProperty("type")> Public Property Type As String
    <JsonProperty("description")> Public Property Description As String
    <JsonProperty("preview_value")> Public Property Preview As String

    Public Overrides Function ToString() As String
        Return JsonConvert.SerializeObject(Me)
    End Function
End Class

Partial Public Class CleverReachWindow
    ''' <summary>
    ''' Address of the CleverReach REST API, from the setting CleverReachRestURL (so a run can point
    ''' it at another server); CleverReach's own address when it is not set.
    ''' </summary>
    Private Shared ReadOnly Property RestURL As String
        Get
            Return brinoFen.altatecClass.getREG("CleverReachRestURL", "https://rest.cleverreach.com/v1/")
        End Get
    End Property
End Class
