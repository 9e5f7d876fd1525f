Imports System.Net
Imports System.Net.Sockets

Namespace Common.ThirdPartyApplications

    ''' <summary>
    ''' Wake on LAN: sends the "magic packet" (6 bytes FF, then the MAC address 16 times) as a UDP
    ''' broadcast to port 9.
    ''' </summary>
    Public NotInheritable Class MagicPacket
        Private Sub New()
        End Sub

        ''' <summary>
        ''' mac as "00:11:22:33:44:55" (also with "-" or without separators).
        ''' </summary>
        Public Shared Sub WakeUp(mac As String)
            Dim hex As String = mac.Replace(":", "").Replace("-", "").Replace(" ", "")
            If hex.Length <> 12 Then Throw New ArgumentException("Keine gültige MAC-Adresse: " & mac, NameOf(mac))
            Dim address(5) As Byte
            For i As Integer = 0 To 5
                address(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
            Next
            Dim packet As New List(Of Byte)(Enumerable.Repeat(CByte(&HFF), 6))
            For i As Integer = 1 To 16
                packet.AddRange(address)
            Next
            Using client As New UdpClient()
                client.EnableBroadcast = True
                client.Send(packet.ToArray(), packet.Count, New IPEndPoint(IPAddress.Broadcast, 9))
            End Using
        End Sub
    End Class

End Namespace
