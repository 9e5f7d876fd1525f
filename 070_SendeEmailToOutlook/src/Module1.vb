' Reads mail fields that another program has left in the per-user VB settings store. It builds an
' Outlook mail item from them through late-bound COM, then clears those settings so the next run
' starts empty. Main loads every value with getREG, passes them to SendMail and resets them with
' WriteReg afterwards. While it builds the item, SendMail also publishes the two number values and
' the KZ code under separate OutlookDotNet_ keys, and blanks them after the item is shown or sent.
' FileExists filters attachment paths so that missing files are skipped.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Windows.Forms

Module Module1
   
    Sub Main()
        Dim ALTATECNummer = getREG("Outlook_DotNet_ALTATECNummer", "")
        Dim AspNummer = getREG("Outlook_DotNet_ASPNummer", "")

        Dim sTo = getREG("Outlook_DotNet_To", "")
        Dim Cc = getREG("Outlook_DotNet_Cc", "")
        Dim sBCC = getREG("Outlook_DotNet_Bcc", "")
        Dim sBetreff = getREG("Outlook_DotNet_Betreff", "")
        Dim sBodytext = getREG("Outlook_DotNet_Bodytext", "")
        Dim sKZ = getREG("Outlook_DotNet_KZ", "")
        Dim Anhaenge = getREG("Outlook_DotNet_Anhaenge", "")
        Dim sPrio = getREG("Outlook_DotNet_Prio", "")
        ' CBool accepts stored text such as "0", "1", "True" or "False". Any other text throws
        ' here, before any mail is built, and Main has no handler.
        Dim GleichSenden = CBool(getREG("Outlook_DotNet_GleichSendenJN", "0"))
        Dim StarteOutlook = CBool(getREG("Outlook_DotNet_OutlookStartenJN", "0"))


        ' An empty KZ defaults to "OA", so SendMail always publishes a non-empty code.
        If sKZ = "" Then sKZ = "OA"

      
        SendMail(ALTATECNummer, AspNummer, sTo, Cc, sBCC, sBetreff, sBodytext, sKZ, Anhaenge, sPrio, GleichSenden, StarteOutlook)
        ' Clearing runs even when SendMail failed, because SendMail catches its own exceptions.
        ' The two flags go back to "0" rather than empty so the CBool calls above still parse on
        ' the next run.
        WriteReg("Outlook_DotNet_ALTATECNummer", "")
        WriteReg("Outlook_DotNet_ASPNummer", "")
        WriteReg("Outlook_DotNet_To", "")
        WriteReg("Outlook_DotNet_Cc", "")
        WriteReg("Outlook_DotNet_Bcc", "")
        WriteReg("Outlook_DotNet_Betreff", "")
        WriteReg("Outlook_DotNet_Bodytext", "")
        WriteReg("Outlook_DotNet_KZ", "")
        WriteReg("Outlook_DotNet_Anhaenge", "")
        WriteReg("Outlook_DotNet_Prio", "")
        WriteReg("Outlook_DotNet_GleichSendenJN", "0")
        WriteReg("Outlook_DotNet_OutlookStartenJN", "0")
    End Sub

    Sub SendMail(ByVal sALTATECNummer As String, ByVal sASPNummer As String, ByVal sTo As String, ByVal sCc As String, ByVal sBcc As String, ByVal sBetreff As String, ByVal sBodytext As String, ByVal sKZ As String, ByVal sAnhaenge As String, ByVal sPrio As String, ByVal bGleichSendenJN As Boolean, ByVal bOutlookStartenJN As Boolean)
        Dim objOutlook As Object
        Dim objNewMail As Object
        Dim objRecipient As Object
        Dim sHilfsArray() As String
        Dim i As Integer
        Try
            ' These keys have no second underscore, so they are distinct from the input keys Main
            ' reads.
            WriteReg("OutlookDotNet_ALTATECNummer", sALTATECNummer)
            WriteReg("OutlookDotNet_ASPNummer", sASPNummer)
            WriteReg("OutlookDotNet_KZ", sKZ)

            If bOutlookStartenJN = True Then
                ' Outlook is started only when no process named outlook is running.
                If Process.GetProcessesByName("outlook").Count() = 0 Then
                    Process.Start("outlook")
                End If
            End If

            objOutlook = CreateObject("Outlook.Application")
            ' Item type 0 is a mail item.
            objNewMail = objOutlook.CreateItem(0)
            ' InStr returns the position of "@", and any non-zero position counts as True. The
            ' whole field becomes one recipient entry, where type 1, 2 and 3 mean To, Cc and Bcc.
            If InStr(sTo, "@") Then
                objRecipient = objNewMail.Recipients.Add(sTo)
                objRecipient.type = 1
            End If
            If InStr(sCc, "@") Then
                objRecipient = objNewMail.Recipients.Add(sCc)
                objRecipient.type = 2
            End If
            If InStr(sBcc, "@") Then
                objRecipient = objNewMail.Recipients.Add(sBcc)
                objRecipient.type = 3
            End If

            objNewMail.Subject = sBetreff
            objNewMail.Body = sBodytext
            objNewMail.MessageClass = "IPM.Note.altatecEmail"

            If Not sAnhaenge.Trim() = "" Then
                If InStr(sAnhaenge, "|") = 0 Then
                    If FileExists(sAnhaenge.Trim()) = True Then
                        objNewMail.Attachments.add(sAnhaenge.Trim())
                    End If
                Else
                    i = 0
                    sAnhaenge = sAnhaenge.Trim()
                    ' A trailing "|" is added, so "a.pdf|b.pdf" splits into "a.pdf", "b.pdf" and
                    ' an empty last element. That empty element fails FileExists and is skipped,
                    ' as are blank or missing paths.
                    If Not Right(sAnhaenge, 1) = "|" Then sAnhaenge = sAnhaenge & "|"
                    sHilfsArray = Split(sAnhaenge, "|")
                    For i = 0 To UBound(sHilfsArray)
                        If FileExists(sHilfsArray(i).Trim()) = True Then
                            objNewMail.Attachments.add(sHilfsArray(i).Trim())
                        End If
                    Next
                End If
            End If

            'Wert der Eigenschaft "Priorität"
            'Hoch (Wert = 2)
            'Normal (Wert = 1)
            'Niedrig (Wert = 0)
            Select Case sPrio.ToLower
                ' Matching is case-insensitive, and an empty or unknown value falls through to
                ' Normal.
                Case "niedrig", "low", "0"
                    objNewMail.Importance = 0 'Niedrig
                Case "hoch", "high", "2"
                    objNewMail.Importance = 2 'Hoch
                Case Else
                    objNewMail.Importance = 1 'Normal
            End Select

            ''Fenster zur näheren Bearbeitung offen lassen
            If bGleichSendenJN = False Then
                objNewMail.Display
            Else
                objNewMail.Send
            End If

            objRecipient = Nothing
            objNewMail = Nothing
            objOutlook = Nothing

            ' These lines run only when nothing above threw. After a failure the message box is
            ' shown and these three keys keep their values.
            WriteReg("OutlookDotNet_ALTATECNummer", "")
            WriteReg("OutlookDotNet_ASPNummer", "")
            WriteReg("OutlookDotNet_KZ", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Function getREG(ByVal Key As String, ByVal DefaultVal As String) As String
        ' GetSetting reads from the current user's VB and VBA program settings under a fixed
        ' application and section. It returns DefaultVal when the key is absent.
        getREG = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", Key, DefaultVal)
    End Function

    Sub WriteReg(ByVal sValue As String, ByVal sWert As String)
        ' The key and value are stored under the same application and section that getREG reads.
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", sValue, sWert)
    End Sub

    Public Function FileExists(ByVal sDatei As String) As Boolean
        ' True wenn Datei existiert
        Try
            If My.Computer.FileSystem.FileExists(sDatei) Then
                ' Datei existiert.
                FileExists = True
            Else
                FileExists = False
            End If
        Catch ex As Exception
            ' Any exception while checking the path yields False instead of propagating, so one
            ' bad path cannot stop the other attachments.
            FileExists = False
        End Try
    End Function
End Module
