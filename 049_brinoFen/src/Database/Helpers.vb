Option Compare Text
Namespace Database
Public Class Helpers

    Public Shared Function ZaehlerID(tableName As String) As Integer ' gehen wir ghalt alle Zähler Tabellen durch und geben jeweils den nächsten wert aus.
        Dim tab = tableName.ToLower
        If tab = "dateianhang" Then
            Return altatecClass.getZählerID("DateiAnhang", "")
        End If

        If tab = "fernwartung" Then
            Return altatecClass.getZählerID("ArtikelLagerort", "")
        End If

        If tab = "grafiken" Then
            Return altatecClass.getZählerID("TEMPTelefonbuch", "")
        End If

        If tab = "gruppen" Then
            Return altatecClass.getZählerID("Gruppen", "")
        End If

        If tab = "infodb" Then
            Return altatecClass.getZählerID("InfoDB", "")
        End If

        If tab = "infodbdatei" Then
            Return altatecClass.getZählerID("InfoDBDatei", "")
        End If

        If tab = "ordner" Then
            Return altatecClass.getZählerID("ordner", "")
        End If
        Return -1 ' wenn keine gültige tabelle im sql string verwendet wird.
    End Function


End Class
End Namespace
