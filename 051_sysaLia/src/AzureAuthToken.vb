Imports System.Net
Imports brinoFen.altatecClass

''' <summary>
''' The access token for the Microsoft Translator: the token service (setting TranslationTokenURL)
''' issues it for the subscription key; TranslationWindow sends it as "Bearer &lt;token&gt;".
''' </summary>
Public Class AzureAuthToken
    Private ReadOnly subscriptionKey As String

    Public Sub New(ByVal key As String)
        subscriptionKey = key
    End Sub

    Public Function GetAccessToken() As String
        Using client As New WebClient
            client.Headers.Add("Ocp-Apim-Subscription-Key", subscriptionKey)
            Return client.UploadString(getREG("TranslationTokenURL", "https://api.cognitive.microsoft.com/sts/v1.0/issueToken"), "")
        End Using
    End Function
End Class
