' Checks the mail form before sending, stopping at the first failed check with a German message
' box and a False result. The checks run in order: recipient and subject, the address list, the
' send date, the send time, an optional reminder about missing attachments, and whether the
' attached files can be found. Date and time are compared against the _DateNow field rather than a
' fresh clock reading.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports brinoFen.altatecClass
Imports brinoFen.GardeBex
Imports EmailSenden.NET.MainWindowHelper
Imports <xmlns:ns="urn:chilkat-v2">
Imports brinoFen

Imports Microsoft.Win32
Imports System
Imports System.Data.OleDb
Imports System.Runtime
Imports System.Xaml
Imports Telerik.Windows.Controls
Imports EmailSenden.NET.MainWindow
Imports brinoFen.Functions
Imports System.Windows.Threading
Imports System.Linq

#End Region

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region " Fields "

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Validates input items in textboxes (adress fields and subject) and date/time-control
    ''' </summary>
    ''' <returns>Returns True if validation was successful</returns>
    Private Function validateData() As Boolean
        ' Only the To field is required; CC and BCC may be empty here.
        If String.IsNullOrEmpty(Me.tbxAddresseeTo.Text) Then
            MsgBox2("Empfänger-Adresse darf nicht leer sein!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        If String.IsNullOrEmpty(Me.tbxSubject.Text) Then
            MsgBox2("Betreff darf nicht leer sein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        ElseIf Me.tbxSubject.Text.Length > 250 Then
            MsgBox2("Betreff ist zu lang.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        ' To, CC and BCC are joined with semicolons so a single validateEmail call covers all
        ' three fields.
        If Not validateEmail(String.Format("{0};{1};{2}", Me.tbxAddresseeTo.Text, Me.tbxAddresseeCC.Text, Me.tbxAddresseeBCC.Text)) Then
            MsgBox2("Empfänger-, CC- oder BCC-Mail-Adressen sind nicht valide!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        Dim dateSendMail As Date
        ' A failed parse leaves the default Date value, which the next check rejects as badly
        ' formatted.
        If Not Date.TryParse(Me.dtpSendDate.DateTimeText, dateSendMail) Then dateSendMail = Nothing
        If dateSendMail = Nothing Then
            MsgBox2("Das angegebene Datum zum Verschicken der E-Mail ist falsch formatiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        ' Only the calendar day is compared here, so any time on today's date passes this step.
        If dateSendMail.Date < _DateNow.Date Then
            MsgBox2("Das angegebene Datum zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        Dim timeSendMail As Date
        ' Appending ":59" to the entered time turns "14:30" into "14:30:59" before parsing.
        If Not Date.TryParse(String.Format("{0}:59", Me.tbxSendTime.Text), timeSendMail) Then timeSendMail = Nothing
        If timeSendMail = Nothing Then
            MsgBox2("Die angegebene Uhrzeit zum Verschicken der E-Mail ist falsch formatiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        ' Times are compared as minutes since midnight with one minute of grace. If now is 14:31,
        ' an entry of 14:30 gives 870+1=871, which is not below 871, so it passes. An entry of
        ' 14:29 gives 870 and is rejected when the date is today.
        If timeSendMail.Hour * 60 + timeSendMail.Minute + 1 < _DateNow.Hour * 60 + _DateNow.Minute Then
            If dateSendMail.Date <= _DateNow.Date Then
                MsgBox2("Die angegebene Uhrzeit zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return False
            End If
        End If

        ' The reminder appears only when the flag is set and the attachment list is empty.
        If _AttachmentRemindMeLater AndAlso Me.Attachment.Count = 0 Then
            Dim _ButtonList As New List(Of DialogButton)
            _ButtonList.Add(New DialogButton("Nein, Email versenden.", 1))
            _ButtonList.Add(New DialogButton("Ja, Email nicht versenden.", 2))

            Dim dialog As New LantelixDialog(Me, DialogType.Information, "Hinweis", "Haben Sie möglicherweise vergessen einen Anhang anzufügen?", _ButtonList, TextAlignment.Center, HorizontalAlignment.Center)
            dialog.ShowDialog()

            Dim dialogResult As Double = CDbl(dialog.Result.ResultCode)
            ' Only code 1 ("send anyway") continues; any other result cancels sending.
            If dialogResult <> 1 Then Return False

        End If

        Dim attachmentItemMissing As ListBoxAttachmentItem = Nothing
        ' validateAttachments returns an attachment whose file could not be found, or Nothing when
        ' every file exists.
        attachmentItemMissing = validateAttachments()
        If attachmentItemMissing IsNot Nothing Then
            MsgBox2(String.Format("Datei '{0}' im Anhang konnte nicht gefunden werden." & vbNewLine & "Bitte entfernen Sie diese Datei aus der Liste und fügen diese nochmals hinzu.", attachmentItemMissing.FileName), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End If

        Return True

    End Function
#End Region

End Class
