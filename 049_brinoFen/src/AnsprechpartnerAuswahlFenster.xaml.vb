' Shows the contact persons stored for one customer in a Telerik grid and hands the chosen one
' back to the caller. The constructor stores the customer number and calls LoadData, which fills
' aspCollection from the database and binds it to the grid. NameTextChanged narrows that list into
' tmpAspCollection by first and last name. Selecting a row shows a picture. Enter, double-click or
' the OK button run Finish, which stores the result in the public properties and closes the
' window. Window_Closing then pushes the name and picture to the optional address search window.
Option Compare Text
Imports System.Windows.Media.Imaging
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView

Public Class AnsprechpartnerAuswahlFenster

#Region "Properties"
    ''' <summary>
    ''' Customer number that selects the rows in LoadData. It is also used for the picture lookup
    ''' and handed to AddASP.
    ''' </summary>
    Dim altatecNummer As Long
    ''' <summary>
    ''' Set only in Window_Closing as first name, a space, then last name. The salutation is left
    ''' out.
    ''' </summary>
    Public Property Ansprechpartnername As String
    Public Property ASPNummer As Long
    Public Property Telefon As String
    Public Property Email As String
    ''' <summary>
    ''' Full list for the customer. LoadData only appends to it, so a reload must clear it first, as
    ''' ASP_Add does.
    ''' </summary>
    Dim aspCollection As ObservableCollection(Of ASPEintrag)
    ''' <summary>
    ''' Holds the current filter matches. It is cleared and refilled on every NameTextChanged call.
    ''' </summary>
    Dim tmpAspCollection As New ObservableCollection(Of ASPEintrag)()
    ''' <summary>
    ''' Stays Nothing when the second constructor is used. Every access is guarded for that.
    ''' </summary>
    Dim adressFenster As AdressSuchMaske

    ''' <summary>
    ''' Registry-style key under which WindowHelper saves and restores this window's size and
    ''' position.
    ''' </summary>
    Dim FENSTER_REG_KEY = "AspMWinState"
    Dim winHelp As WindowHelper
    Dim tools As New ImageHelper
    Dim farben As New AltatecFarben
    Dim s As String
#End Region

#Region "Creator"
    ''' <summary>
    ''' Fields are set before InitializeComponent, and LoadData runs after it, because LoadData
    ''' writes tabelle.ItemsSource. The name split puts the first word in the first-name box and the
    ''' second word in the last-name box: "Anna Berg" gives "Anna" and "Berg", and "Anna Maria Berg"
    ''' gives "Anna" and "Maria".
    ''' </summary>
    Public Sub New(ByVal altatecNr As Integer, ByVal win As AdressSuchMaske, ByVal kundenName As String, Optional ByVal name As String = "")
        adressFenster = win
        altatecNummer = 0
        ASPNummer = 0
        winHelp = New WindowHelper(Me, FENSTER_REG_KEY)
        aspCollection = New ObservableCollection(Of ASPEintrag)()
        altatecNummer = altatecNr

        InitializeComponent()
        ' Gives the grid a custom keyboard command provider. Enter is also handled directly by
        ' tabelle_KeyDown so that it calls Finish.
        CType(tabelle, GridViewDataControl).KeyboardCommandProvider = _
            New MyGridViewKeyboardProvider(CType(tabelle, RadGridView))
        AddHandler Me.tabelle.KeyDown, AddressOf Me.tabelle_KeyDown
        KundenTB.Text = kundenName

        LoadData()
        Me.winHelp.FensterWiederherstellen(True, False)
        Me.Icon = (New ImageConverter).Convert("altatec_net_transparent.ico")
        Try
            ' And evaluates both sides, so a name of Nothing throws in Contains. The empty Catch
            ' swallows that, and the text boxes stay empty.
            If Not String.IsNullOrEmpty(name) And name.Contains(" ") Then
                Dim data As String() = name.Split(" ")
                VorNameTB.Text = data(0)
                NachNameTB.Text = data(1)
            End If
        Catch ex As Exception

        End Try

        tabelle.Focus()
    End Sub
    ''' <summary>
    ''' Variant without an address window. The window opens centred on the screen instead of relying
    ''' only on the restored position.
    ''' </summary>
    Public Sub New(ByVal altatecNr As Long, ByVal kundenName As String)
        altatecNummer = 0
        ASPNummer = 0
        winHelp = New WindowHelper(Me, FENSTER_REG_KEY)
        Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
        aspCollection = New ObservableCollection(Of ASPEintrag)()
        altatecNummer = altatecNr

        InitializeComponent()
        CType(tabelle, GridViewDataControl).KeyboardCommandProvider = _
            New MyGridViewKeyboardProvider(CType(tabelle, RadGridView))
        AddHandler Me.tabelle.KeyDown, AddressOf Me.tabelle_KeyDown
        KundenTB.Text = kundenName

        LoadData()
        Me.winHelp.FensterWiederherstellen(True, False)
        Me.Icon = (New ImageConverter).Convert("altatec_net_transparent.ico")
        Try
            If Not String.IsNullOrEmpty(Me.Name) And Me.Name.Contains(" ") Then
                Dim data As String() = Me.Name.Split(" ")
                VorNameTB.Text = data(0)
                NachNameTB.Text = data(1)
            End If
        Catch ex As Exception

        End Try

        tabelle.Focus()
    End Sub
#End Region

#Region "Data Load"
    ''' <summary>
    ''' Each row maps by column position, so the SELECT order must match indices 0 to 10, with
    ''' column 5 as the contact number. Only rows of this customer with KHKKZ = 0 are read, sorted
    ''' by last name and then first name. Any failure is logged and shown in a message box. Rows
    ''' added before the failure remain in the list.
    ''' </summary>
    Private Sub LoadData()
        Try
            ' Turns database NULLs into empty strings, so the later string operations in the
            ' filter never see DBNull.
            Dim conv = Function(x)
                           If IsDBNull(x) Then
                               Return ""
                           Else
                               Return CStr(x)
                           End If
                       End Function

            ' Dispatcher.Invoke runs the delegate synchronously on the UI thread, so the
            ' collection and grid are filled before LoadData returns.
            Me.Dispatcher.Invoke(Sub()
                                     ' The hyphenated mail column is quoted with backticks and
                                     ' aliased to email.
                                     Dim sqlg As String = "select anrede, ansprechpartnervorname, ansprechpartnernachname, telefon, p_ort, " & _
                                                 DBFelderUmlauteConverter("Zähler") & ", `e-mail` as email, telefax, Mobiltelefon, Abteilung, Funktion from ansprechpartner " & _
                                                 "where emisnummer = " & altatecNummer & " And ansprechpartner.KHKKZ=0 ORDER BY ansprechpartnernachname, ansprechpartnervorname"
                                     Dim tbl As DataTable = altatecClass.getDataTable(sqlg, s, "")

                                     For Each row As DataRow In tbl.Rows
                                         aspCollection.Add(New ASPEintrag With {
                                                           .Anrede = conv(row.Item(0)),
                                                           .Vorname = conv(row.Item(1)),
                                                           .Nachname = conv(row.Item(2)),
                                                           .Telefon = conv(row.Item(3)),
                                                           .Ort = conv(row.Item(4)),
                                                           .ASPNummer = CLng(row.Item(5)),
                                                           .EMail = conv(row.Item(6)),
                                                           .Fax = conv(row.Item(7)),
                                                           .Mobilnummer = conv(row.Item(8)),
                                                           .Abteilung = conv(row.Item(9)),
                                                           .Funktion = conv(row.Item(10))
                                                           })
                                     Next

                                     Me.tabelle.ItemsSource = aspCollection
                                 End Sub)

        Catch ex As Exception
            Dim msg As String = ex.Message
            WriteErrLog(ex, "LoadData", "")
            MsgBox2(msg, MessageBoxButton.OK, My.Resources.altatecResources.MsgAchtungTitel, MessageBoxImage.Error, MessageBoxOptions.None)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Applies only to data rows, not to header or new rows. The row background is bound through a
    ''' converter that receives the row's existing background and the row's ASPNummer.
    ''' </summary>
    Private Sub tabelle_RowLoaded(ByVal sender As Object, ByVal e As Telerik.Windows.Controls.GridView.RowLoadedEventArgs) Handles tabelle.RowLoaded
        If Not (TypeOf e.Row Is GridViewHeaderRow OrElse TypeOf e.Row Is GridViewNewRow) Then
            Dim bindingSel As New MultiBinding
            Dim converter As New HaupstAnsprechpartnerBackgroundConverter
            converter.Background = e.Row.Background
            bindingSel.Converter = converter

            bindingSel.Bindings.Add(New Binding("ASPNummer"))

            bindingSel.NotifyOnSourceUpdated = True
            e.Row.SetBinding(Control.BackgroundProperty, bindingSel)
        End If
    End Sub

#Region "Ok / Finsh"
    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Finish()
    End Sub
    Private Sub tabelle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Finish()
        End If
    End Sub
    ''' <summary>
    ''' Without a selection, only a hint is shown and the window stays open. With a selection, Close
    ''' raises Closing first, so Window_Closing fills the name and picture before the address window
    ''' is closed.
    ''' </summary>
    Private Sub Finish()
        If Me.tabelle.SelectedItem IsNot Nothing Then
            ASPNummer = CType(Me.tabelle.SelectedItem, ASPEintrag).ASPNummer
            Telefon = CType(Me.tabelle.SelectedItem, ASPEintrag).Telefon
            Email = CType(Me.tabelle.SelectedItem, ASPEintrag).EMail
            Me.Close()
            If adressFenster IsNot Nothing Then
                adressFenster.Close()
            End If
        Else
            MsgBox2(My.Resources.AnsprechpartnerAuswahlFenster.MsgAuswahlASP,
                   MessageBoxButton.OK, My.Resources.altatecResources.MsgAchtungTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End If


    End Sub
#End Region

#Region "Window Events"
    ''' <summary>
    ''' A maximised window is restored and moved to Top 5 before DragMove starts. The string "5" is
    ''' converted to a Double implicitly.
    ''' </summary>
    Private Sub Canvas_MouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        If Me.WindowState = WindowState.Maximized Then
            Me.WindowState = WindowState.Normal
            Me.Top = "5"
        End If
        If e.ChangedButton = MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub
    ''' <summary>
    ''' Only the first added item is used. ASPNummer and Email follow the selection live. The
    ''' picture kind passed to getASPPic is 0 for "Herr", 1 for "Frau" and 10 otherwise. Under
    ''' Option Compare Text, "herr" also matches.
    ''' </summary>
    Private Sub tabelle_SelectionChanged(ByVal sender As Object, ByVal e As Telerik.Windows.Controls.SelectionChangeEventArgs) Handles tabelle.SelectionChanged
        If e.AddedItems.Count <> 0 Then
            Try
                Dim eintrag As ASPEintrag = CType(e.AddedItems.Item(0), ASPEintrag)

                ASPNummer = eintrag.ASPNummer
                Email = eintrag.EMail
                Dim n As String = Trim(Trim(eintrag.Anrede & " " & eintrag.Vorname) & " " & eintrag.Nachname)

                Dim anrede = CType(e.AddedItems.Item(0), ASPEintrag).Anrede
                Select Case eintrag.Anrede
                    Case "Herr"
                        Me.ASPBild.Source = tools.getASPPic(eintrag.ASPNummer, 0, Me.altatecNummer, False)
                    Case "Frau"
                        Me.ASPBild.Source = tools.getASPPic(eintrag.ASPNummer, 1, Me.altatecNummer, False)
                    Case Else
                        Me.ASPBild.Source = tools.getASPPic(eintrag.ASPNummer, 10, Me.altatecNummer, False)
                End Select
            Catch ex As Exception
                WriteErrLog(ex, "tabelle_SelectionChanged", "")
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Both boxes must match as case-insensitive substrings, so an empty box matches everyone. For
    ''' example, last name "mü" with an empty first name keeps every contact whose last name
    ''' contains "mü". With no match, the grid falls back to the full list rather than showing it
    ''' empty. Exactly one match is selected automatically.
    ''' </summary>
    Private Sub NameTextChanged()
        Dim nachname, vorname As String
        nachname = NachNameTB.Text
        vorname = VorNameTB.Text

        tmpAspCollection.Clear()
        For Each asp As ASPEintrag In aspCollection.Where(Function(x) x.Nachname.ToLower.Contains(nachname.ToLower) And x.Vorname.ToLower.Contains(vorname.ToLower))
            tmpAspCollection.Add(asp)
        Next

        Me.tabelle.ItemsSource = Nothing
        If Me.tmpAspCollection.Count > 0 Then
            Me.tabelle.ItemsSource = Me.tmpAspCollection
        Else
            Me.tabelle.ItemsSource = Me.aspCollection
        End If

        If Me.tmpAspCollection.Count = 1 Then
            Me.tabelle.SelectedItem = Me.tmpAspCollection.First
        End If
    End Sub
    Private Sub fensterSpeichernMI_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles fensterSpeichernMI.Click
        winHelp.SpeichereFensterParameter()
    End Sub
    ''' <summary>
    ''' Runs on every way of closing, including F3 and the cancel button. Whatever row is selected
    ''' then is passed on. For salutation "", first name "Anna" and last name "Berg", the nested
    ''' Trim calls give "Anna Berg".
    ''' </summary>
    Private Sub Window_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If Me.tabelle.SelectedItem IsNot Nothing Then
            Dim eintrag As ASPEintrag = CType(Me.tabelle.SelectedItem, ASPEintrag)
            ASPNummer = eintrag.ASPNummer
            Ansprechpartnername = eintrag.Vorname & " " & eintrag.Nachname

            If adressFenster IsNot Nothing Then
                adressFenster.AnsprechpartnerName = Trim(Trim(eintrag.Anrede & " " & eintrag.Vorname) & " " & eintrag.Nachname)
                adressFenster.Bild = CType(ASPBild.Source, BitmapImage)
            End If
        End If
    End Sub
    Private Sub Button_Click_2(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub
    ''' <summary>
    ''' F2 adds a contact. F3 closes only this window. F4 also closes the address window.
    ''' </summary>
    Private Sub Window_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        Select Case e.Key
            Case Key.F2
                ASP_Add()
            Case Key.F3
                Me.Close()
            Case Key.F4
                Me.Close()
                If Me.adressFenster IsNot Nothing Then
                    Me.adressFenster.Close()
                End If
        End Select
    End Sub
    Private Sub tabelle_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles tabelle.MouseDoubleClick
        Finish()
    End Sub
    Private Sub Button_Click_AddASP(sender As Object, e As RoutedEventArgs)
        ASP_Add()
    End Sub
    Public Sub ASP_Add()
        ' The customer number reaches AddASP through the global gALTATECNummer. A value of 1
        ' afterwards is taken as a saved contact and triggers the reload.
        gALTATECNummer = CStr(Me.altatecNummer)
        Dim aenderungsFenster = New AddASP()
        aenderungsFenster.ShowDialog()
        If gALTATECNummer = 1 Then
            'Refresh
            Try
                ' Cleared first because LoadData appends, which would otherwise double every
                ' entry.
                aspCollection.Clear()
            Catch ex As Exception
            End Try
            LoadData()

            'Jetzt noch Selektieren
            For i As Integer = 0 To tabelle.Items.Count - 1
                Dim asp As ASPEintrag = CType(tabelle.Items.Item(i), ASPEintrag)
                If asp.ASPNummer.ToString = gASPNummer Then
                    Try
                        tabelle.SelectedItem = tabelle.Items.Item(i)
                        tabelle.ScrollIntoView(tabelle.Items.Item(i))
                        Exit For
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
    End Sub
#End Region

End Class
