' Asks the external EmailSenden.exe for recipient addresses and exposes what it stores under
' ResultTo, ResultCC and ResultBCC through getREG, each defaulting to -1 when absent.
Imports brinoFen.altatecClass
Imports System.IO
Imports EmailSenden.NET.altatec.EvmeLio.Email

Public Class Addressees

#Region "Public Properties"
    Public ReadOnly Property ResultTo() As String
        Get
            Return getREG("ResultTo", "-1")
        End Get
    End Property
    Public ReadOnly Property ResultCC() As String
        Get
            Return getREG("ResultCC", "-1")
        End Get
    End Property
    Public ReadOnly Property ResultBCC() As String
        Get
            Return getREG("ResultBCC", "-1")
        End Get
    End Property
#End Region

#Region "Adressen abrufen über EMailSenden"
    ''' <summary>
    ''' The argument is the addressee's text with every "Addr" removed, so AddrCC becomes CC.
    ''' Success is judged on ResultTo alone, whatever was requested.
    ''' </summary>
    Public Function GetAddressees(addressee As Addressee) As Boolean
        '== Aufruf EmailSenden ==
        Dim argumente As String = addressee.ToString.Replace("Addr", "")
        Dim EXE1 As String = Path.Combine(gWAVPfad, "EmailSenden.exe")
        ShellWait(EXE1, argumente, ProcessWindowStyle.Normal)

        If IsValueSet(ResultTo) = True Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Class
