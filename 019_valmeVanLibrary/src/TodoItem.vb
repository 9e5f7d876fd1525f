Imports Newtonsoft.Json

Public Class TodoItem
	''' <summary>
	''' This has no JsonProperty attribute, so Json.NET uses the property name ID as its JSON name.
	''' </summary>
	Public Property ID As Integer
	<JsonProperty(PropertyName:="text")>
	Public Property Text As String
	<JsonProperty(PropertyName:="backtitle")>
	Public Property BackTitle As String
	''' <summary>
	''' In JSON this value is read and written as emisuser, not as AltatecUser.
	''' </summary>
	<JsonProperty(PropertyName:="emisuser")>
	Public Property AltatecUser As String
	<JsonProperty(PropertyName:="titlecounter")>
	Public Property TitleCounter As Integer
	<JsonProperty(PropertyName:="titleart")>
	Public Property TitleArt As String
	<JsonProperty(PropertyName:="complete")>
	Public Property complete() As Boolean
	<JsonProperty(PropertyName:="channel")>
	Public Property Channel As String
End Class
