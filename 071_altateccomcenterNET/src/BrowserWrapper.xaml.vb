' Prints the e-mail shown in a hosted WebBrowser with a table of the mail's metadata placed above
' its body. Print blanks the Internet Explorer page-setup header and footer in the current user's
' registry and rewrites the document body. It then sends the command through the document's
' IOleCommandTarget and puts the original body back in its Finally block. A background thread
' restores the saved header and footer once the main window reports that the application is
' active.
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows
Imports Microsoft.Win32
Imports Microsoft.VisualStudio.OLE.Interop
Imports brinoFen


Public Class BrowserWrapper
  Inherits UserControl

    Private _Browser As WebBrowser
    Public Property Browser As WebBrowser
      Get
        Return Me._Browser
      End Get
      Set(ByVal value As WebBrowser)
        Me._Browser = value
      End Set
    End Property

    Public Sub New()
      Me.Content = New WebBrowser
    End Sub

    ''' <summary>
    ''' Formats the value with "{0}", so Nothing becomes an empty string, then HTML-encodes it; for
    ''' example "A &amp; B" becomes "A &amp;amp; B", so mail fields cannot inject markup into the
    ''' header table.
    ''' </summary>
    Private Shared Function HtmlText(ByVal value As Object) As String
      Return System.Net.WebUtility.HtmlEncode(String.Format("{0}", value))
    End Function

    Public Sub Print(ByVal mail As EmailItem)
    Dim document As mshtml.IHTMLDocument2 = Nothing
    Dim origBody As String = String.Empty
    Try
      Dim htmlCommandID As New Guid("DE4BA900-59CA-11CF-9592-444553540000")
      Dim keyPathApp As String = "Software\Microsoft\Internet Explorer\PageSetup"
      Using rkeyApp As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPathApp, True)
        ' A missing registry value is read as "", so the restore later writes "" instead of
        ' deleting the value.
        Dim keyPathFooter As String = CStr(If(rkeyApp.GetValue("footer") IsNot Nothing, rkeyApp.GetValue("footer"), ""))
        Dim keyPathHeader As String = CStr(If(rkeyApp.GetValue("header") IsNot Nothing, rkeyApp.GetValue("header"), ""))
        ' Both values are blanked before the command is sent, so the printed page carries no
        ' page-setup header or footer.
        rkeyApp.SetValue("footer", "")
        rkeyApp.SetValue("header", "")
          document = DirectCast(Me.Browser.Document, mshtml.IHTMLDocument2)
          ' Kept so the Finally block can restore the displayed mail after the header table has
          ' been inserted.
          origBody = document.body.innerHTML
          Dim myHead As String = "<html><header></header><body>"
          myHead &= "<table style=""width:100%"">"
          myHead &= "<tr>"
          myHead &= "<td width=""150""><b>AltatecNummer:</b></td>"
          myHead &= String.Format("<td><b>{0}</b></td>", HtmlText(mail.ALTATECNummer))
          myHead &= "</tr>"
          myHead &= "<tr>"
          myHead &= "<td><b>Betreff:</b></td>"
          myHead &= String.Format("<td><b>{0}</b></td>", HtmlText(mail.Betreff))
          myHead &= "</tr>"
          myHead &= "<tr>"
          myHead &= "<td>Von:</td>"
          myHead &= String.Format("<td>{0}</td>", HtmlText(mail.eFrom))
          myHead &= "</tr>"
          myHead &= "<tr>"
          myHead &= "<td>An:</td>"
          myHead &= String.Format("<td>{0}</td>", HtmlText(mail.eTo))
          myHead &= "</tr>"
          ' The Cc and Bcc rows appear only when the field is non-empty; the other rows are always
          ' written.
          If (Not String.IsNullOrEmpty(mail.CC)) Then
            myHead &= "<tr>"
            myHead &= "<td>Cc:</td>"
            myHead &= String.Format("<td>{0}</td>", HtmlText(mail.CC))
            myHead &= "</tr>"
          End If
          If (Not String.IsNullOrEmpty(mail.BCC)) Then
            myHead &= "<tr>"
            myHead &= "<td>Bcc:</td>"
            myHead &= String.Format("<td>{0}</td>", HtmlText(mail.BCC))
            myHead &= "</tr>"
          End If
          myHead &= "<tr>"
          myHead &= "<td>Datum:</td>"
          myHead &= String.Format("<td>{0}</td>", HtmlText(mail.Uhrzeit))
          myHead &= "</tr>"
          myHead &= "</table>"

          ' The current body follows the table and a rule, so the output shows metadata first and
          ' then the mail.
          myHead &= String.Format("<br><hr><br>{0}</body></html>", document.body.innerHTML)
          document.body.innerHTML = myHead
        DirectCast(document, IOleCommandTarget).Exec(htmlCommandID, 2003UI, 0UI, IntPtr.Zero, IntPtr.Zero)
        ' The second constructor argument is the thread's maximum stack size.
        Dim myThread = New Thread(Sub()
                                Dim WindowClosed As Boolean = False
                                Try
                                  While (WindowClosed = False)
                                    Thread.Sleep(10)
                                    ' The main window belongs to the UI thread, so
                                    ' IsApplicationActive is read through the dispatcher; the loop
                                    ' ends once it returns True.
                                    System.Windows.Application.Current.Dispatcher.Invoke(Sub()
                                        WindowClosed = DirectCast(Application.Current.MainWindow, IMainWindow).IsApplicationActive()
                                      End Sub)
                                  End While
                                  ' Writes back the header and footer saved before blanking; an
                                  ' exception in this thread is only logged, and the blank values
                                  ' then remain.
                                  Using rkeyAppInside As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPathApp, True)
                                    rkeyAppInside.SetValue("footer", keyPathFooter)
                                    rkeyAppInside.SetValue("header", keyPathHeader)
                                  End Using
                                Catch ex As Exception
                                  altatecClass.WriteErrLog(ex, "print/thread", "")
                                End Try

                              End Sub, 4)
        myThread.Start()
      End Using
    Catch ex As Exception
      ' Any failure, including a missing registry key, is shown to the user and logged.
      altatecClass.MsgBox2(String.Concat("Ein Fehler ist aufgetreten:" & vbCrLf & vbCrLf, ex.Message), MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      altatecClass.WriteErrLog(ex, "Print", "")
    Finally
      If (document IsNot Nothing) Then
        ' Runs after the command returns or fails, so the viewer again shows the unmodified mail.
        document.body.innerHTML = origBody
      End If
    End Try
  End Sub
End Class
