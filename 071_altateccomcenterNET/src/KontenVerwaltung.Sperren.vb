' Manages per-user account-locking entries kept in the gruppen table under Gruppe 'KontenSperren',
' and adds a few WPF helpers for the user tree. KontenVerwaltung creates missing entries, reads
' them into Konto objects and caches the results in shared lists. Those lists are filled on first
' request and reloaded only after a caller sets them back to Nothing. The Gib... functions filter
' that cache by the Anzeigen, Verschieben and Sperren flags, each of which is True when
' Gruppennummer2, 3 or 4 holds -1. StyleFarben and FocusedTreeItemColorConverter pick brushes from
' the current theme, and TreeViewDropHighlighter follows drag events on TreeViewItems to set a
' read-only attached flag that styles can bind to.
Imports System.ComponentModel
Imports ADODB
Imports System.Windows
Imports System.Windows.Controls
Imports System.Text
Imports Telerik.Windows.Persistence
Imports Telerik.Windows.Persistence.Storage
Imports brinoFen



Public Class KontenVerwaltung


    ''' <summary>
    ''' Shared cache of the current user's entries. GibAnzuzeigendeAnwender and
    ''' GibListeDerHinZuVerschiebendenAnwender fill it when it is Nothing, so assigning Nothing
    ''' forces a reload from the database.
    ''' </summary>
    Private Shared _Konten As List(Of Konto)
    ''' <summary>
    ''' Anwenderliste im TreeView
    ''' </summary>
    Public Shared Property Konten() As List(Of Konto)
        Get
            Return _Konten
        End Get
        Set(ByVal value As List(Of Konto))
            _Konten = value

        End Set
    End Property
    ''' <summary>
    ''' Shared cache filled once by GibSperrendeAnwender; set it to Nothing so that the next call
    ''' queries again.
    ''' </summary>
    Private Shared _SperrendeKonten As List(Of Konto)
    ''' <summary>
    ''' Liste alle Anwender, in deren Gruppe der aktuelle Anwender aufgenommen ist
    ''' </summary>
    Public Shared Property SperrendeKonten() As List(Of Konto)
        Get
            Return _SperrendeKonten
        End Get
        Set(ByVal value As List(Of Konto))
            _SperrendeKonten = value

        End Set
    End Property

    ''' <summary>
    ''' Reads the Recht26 right of the logged-in user on every access, with no caching. The value is
    ''' compared as text with "0": "0" gives False, any other non-null value gives True, and DBNull
    ''' gives False.
    ''' </summary>
    Public Shared ReadOnly Property AusErledigtLoeschen As Boolean
        Get
            Try
                Dim ErrStr As String = ""
                Dim dt As DataTable = altatecClass.getDataTable($"SELECT Recht26 FROM s_user WHERE Username = '{Replace(altatecClass.Username, "'", "''")}';", ErrStr, "")

                ' If the query returns no row, Rows(0) throws. The exception is logged below and
                ' the property returns False.
                If dt.Rows IsNot Nothing AndAlso Not IsDBNull(dt.Rows(0).Item(0)) Then
                    If dt.Rows(0).Item(0) = "0" Then
                        Return False
                    End If

                    Return True
                End If


            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AusErledigtLoeschen", "")
            End Try

            Return False

        End Get

    End Property
    ''' <summary>
''' Liste der Anwender laden, gleichzeitig für jeden Anwender einen Eintrag in der Tabelle für die Konten_sperr_Verwaltung anlegen
''' </summary>
    Public Shared Function UserLaden2(ByVal Username As String) As List(Of Konto)

        ' Works in two passes. The first makes sure every active user with Recht30 = -1 has an
        ' entry under the given Username; the second reads the entries back into Konto objects. An
        ' error in either pass is logged and ends that pass, so the returned list may be empty or
        ' partial.
        Dim ErrStr As String = ""

        Dim Konten As New List(Of Konto)

        ' Only active users (AnwenderInaktiv = 0) with Recht30 = -1 get an entry. Ordering by Sort
        ' and then Username decides which user receives which group number below.
        Dim dtUsers As DataTable = altatecClass.getDataTable("SELECT Username, Recht30, AnwenderInaktiv From S_User " &
                                                          "WHERE AnwenderInaktiv = 0 AND " &
                                                          "Recht30 = -1 " &
                                                          "Order By Sort, Username;", ErrStr, "")

        Try
            For Each r As DataRow In dtUsers.Rows

                Dim dt2 As DataTable = altatecClass.getDataTable("SELECT * FROM gruppen WHERE Gruppenname='" & Replace(Username, "'", "''") & "' AND Name1='" & Replace(r.Item("Username").ToString(), "'", "''") & "' AND Gruppe='KontenSperren';", ErrStr, "")
                ' An entry is created only when none exists for this owner/user pair and the user
                ' is not the owner, so repeated calls add nothing for users already listed.
                If dt2.Rows.Count <= 0 AndAlso Not r.Item("Username") = Username Then

                    '10-er Gruppennummern zuweisen

                    Dim UserCounter As Integer
                    ' A VB local declared inside a loop without an initializer keeps its value
                    ' between iterations, so the number counts up with each created entry within
                    ' one call. The first missing user gets 10, the second 20, and so on; a later
                    ' call starts again at 10.
                    UserCounter += 10
                    ' The values are set on a shared singleton and consumed by RunSaveGRP, so all
                    ' four must be assigned before that call.
                    brinoFen.altatecSET_GRP.Instance.lGruppennummer = UserCounter
                    brinoFen.altatecSET_GRP.Instance.sGruppe = "KontenSperren"
                    brinoFen.altatecSET_GRP.Instance.sGruppenname = Username
                    brinoFen.altatecSET_GRP.Instance.sName1 = r.Item("Username")
                    brinoFen.altatecSET_GRP.Instance.RunSaveGRP()

                    Console.WriteLine("Für " & r.Item("Username") & " wurde ein Eintrag in der Konten-Sperrverwaltung angelegt!")
                End If
            Next
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "UserLaden2/1", "")
        End Try

        '23.4.2019 die Anwenderverwaltung mit liste füllen


        Try

            ' This query filters by altatecClass.Username, not by the Username parameter. Names of
            ' users who have Recht30 = 0 and are inactive are left out.
            Dim dtGruppen As DataTable = altatecClass.getDataTable("SELECT Nummer,Gruppennummer,Gruppenname,Name1,Gruppennummer2,Gruppennummer3,Gruppennummer4 FROM gruppen WHERE Gruppenname='" & Replace(altatecClass.Username, "'", "''") & "' AND Gruppe='KontenSperren' " &
                                                                "And Name1 Not IN (SELECT Username FROM s_user WHERE Recht30 = 0 And AnwenderInaktiv = -1) " &
                                                                "Order By Gruppennummer;", ErrStr, "")
            ' Each row becomes one Konto. A DBNull column leaves its property at the default (0,
            ' Nothing or False).
            For Each r As DataRow In dtGruppen.Rows
                Dim Konto As New Konto With {.Gruppe = "KontenSperren"}
                If Not IsDBNull(r.Item("Nummer")) Then
                    Konto.Nummer = r.Item("Nummer")
                End If
                If Not IsDBNull(r.Item("Gruppennummer")) Then
                    Konto.Gruppennummer = r.Item("Gruppennummer")
                End If
                If Not IsDBNull(r.Item("Gruppenname")) Then
                    Konto.Gruppenname = r.Item("Gruppenname")
                End If


                If Not IsDBNull(r.Item("Name1")) Then
                    Konto.Name1 = r.Item("Name1")
                End If

                If Not IsDBNull(r.Item("Gruppennummer2")) Then
                    ' Only -1 counts as set; 0 or any other value gives False. Gruppennummer2 maps
                    ' to Sperren, 3 to Anzeigen and 4 to Verschieben, the same mapping
                    ' GibSperrendeAnwender uses.
                    Konto.Sperren = (r.Item("Gruppennummer2") = -1)
                End If

                If Not IsDBNull(r.Item("Gruppennummer3")) Then
                    Konto.Anzeigen = (r.Item("Gruppennummer3") = -1)
                End If

                If Not IsDBNull(r.Item("Gruppennummer4")) Then
                    Konto.Verschieben = (r.Item("Gruppennummer4") = -1)
                End If


                Konten.Add(Konto)
            Next
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "UserLaden2/2", "")
        End Try

        Return Konten
    End Function

    ''' <summary>
    ''' leifert eine liste Der Anwender zurück, deren Konto in der Liste auf Anzeigen = True
    ''' steht
    ''' </summary>
    Public Shared Function GibAnzuzeigendeAnwender() As List(Of Konto)
        ' Loads the cache on first use, with the current user as owner.
        Try
            If Konten Is Nothing Then
                Konten = UserLaden2(altatecClass.Username)
            End If
            ' The current user's own entry, if gruppen holds one, is returned whatever its
            ' Anzeigen flag. On an exception the caller gets a new empty list.
            Return Konten.Where(Function(kt) kt.Anzeigen Or kt.Name1 = altatecClass.Username).ToList
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "GibAnzuzeigendeAnwender", "")
        End Try
        Return New List(Of Konto)

    End Function
    ''' <summary>
    ''' Liefert eine Liste der Konten zurück, die aus der Übersicht in die Gruppen verschoben werden können
    ''' 
    '''  Eine Liste wird gefüllt, indem für jeden Beteiligten ein Eintrag in der Verwaltung erzeugt wird 1 x für den 
    ''' "Verschieber" und 1 x jeden anderen Beteiligten.
    ''' </summary>
    Public Shared Function GibListeDerHinZuVerschiebendenAnwender() As List(Of Konto)
        ' Uses the same lazy load as GibAnzuzeigendeAnwender.
        Try
            If Konten Is Nothing Then
                Konten = UserLaden2(altatecClass.Username)
            End If
            ' Returns only entries whose Gruppennummer4 was -1.
            Return Konten.Where(Function(kt) kt.Verschieben).ToList
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "GibListeDerHinZuVerschiebendenAnwender", "")
        End Try
        Return New List(Of Konto)

    End Function
    ''' <summary>
    ''' Liste alle Anwender, in deren Gruppe der aktuelle Anwender aufgenommen ist
    ''' </summary>
    Public Shared Function GibSperrendeAnwender() As List(Of Konto)
        ' Looks from the other side: it finds entries in other users' groups that list the current
        ' user as Name1 with Gruppennummer2 = -1, meaning the owners who lock this user. Every
        ' returned Konto therefore has Sperren True, and its Gruppenname is the locking owner.
        Try
            If SperrendeKonten Is Nothing Then
                ' The cache is assigned before the query runs. If the query or the mapping throws,
                ' the empty or partly filled list stays cached, and later calls return it without
                ' querying again.
                SperrendeKonten = New List(Of Konto)


                Dim ErrStr As String = ""

                Dim dt As DataTable = altatecClass.getDataTable("SELECT Nummer,Gruppennummer,Gruppenname,Name1,Gruppennummer2,Gruppennummer3,Gruppennummer4 FROM gruppen WHERE NOT Gruppenname='" & Replace(altatecClass.Username, "'", "''") & "' AND Gruppe='KontenSperren' " &
                                                                "And Gruppennummer2 = -1 " &
                                                                "AND Name1 = '" & Replace(altatecClass.Username, "'", "''") & "';", ErrStr, "")
                ' A Nothing table leaves the cached list empty.
                If dt IsNot Nothing Then

                    For Each r As DataRow In dt.Rows
                        Dim Konto As New Konto With {.Gruppe = "KontenSperren"}
                        If Not IsDBNull(r.Item("Nummer")) Then
                            Konto.Nummer = r.Item("Nummer")
                        End If
                        If Not IsDBNull(r.Item("Gruppennummer")) Then
                            Konto.Gruppennummer = r.Item("Gruppennummer")
                        End If
                        If Not IsDBNull(r.Item("Gruppenname")) Then
                            Konto.Gruppenname = r.Item("Gruppenname")
                        End If
                        If Not IsDBNull(r.Item("Name1")) Then
                            Konto.Name1 = r.Item("Name1")
                        End If

                        If Not IsDBNull(r.Item("Gruppennummer2")) Then
                            Konto.Sperren = (r.Item("Gruppennummer2") = -1)
                        End If

                        If Not IsDBNull(r.Item("Gruppennummer3")) Then
                            Konto.Anzeigen = (r.Item("Gruppennummer3") = -1)
                        End If

                        If Not IsDBNull(r.Item("Gruppennummer4")) Then
                            Konto.Verschieben = (r.Item("Gruppennummer4") = -1)
                        End If
                        SperrendeKonten.Add(Konto)
                    Next
                End If
            End If
            Return SperrendeKonten

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "GibSperrendeAnwender", "")
        End Try
        Return New List(Of Konto)
    End Function
End Class
''' <summary>
''' Klasse für die Kontensperren-Verwaltung
''' </summary>
Public Class Konto
    ''' <summary>
    ''' Key of the gruppen row (Nummer column) this entry was read from.
    ''' </summary>
    Private _Nummer As Long
    ''' <summary>
    ''' Nummer des Eintrages in der Verwaltung
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
        End Set
    End Property
    ''' <summary>
    ''' Declared as String, so the value read from the Gruppennummer column is converted to text on
    ''' assignment.
    ''' </summary>
    Private _Gruppennummer As String
    ''' <summary>
    ''' Gruppennummer aus der Gruppen-Tabelle in ALTATEC(kann man ignorieren)
    ''' </summary>
    Public Property Gruppennummer() As String
        Get
            Return _Gruppennummer
        End Get
        Set(ByVal value As String)
            _Gruppennummer = value
        End Set
    End Property
    Private _Gruppe As String
    ''' <summary>
    ''' die Gruppe in der Gruppen-Tabelle (hier bisher nur "KontenSperren")
    ''' </summary>
    Public Property Gruppe() As String
        Get
            Return _Gruppe
        End Get
        Set(ByVal value As String)
            _Gruppe = value
        End Set
    End Property
    ''' <summary>
    ''' True when Gruppennummer2 is -1.
    ''' </summary>
    Private _Sperren As Boolean
    ''' <summary>
    ''' Sperrt den Namen in der TreeView, obwohl er angezeigt werden könnte
    ''' </summary>
    Public Property Sperren() As Boolean
        Get
            Return _Sperren
        End Get
        Set(ByVal value As Boolean)
            _Sperren = value
        End Set
    End Property
    ''' <summary>
    ''' True when Gruppennummer3 is -1; GibAnzuzeigendeAnwender filters on it.
    ''' </summary>
    Private _Anzeigen As Boolean
    ''' <summary>
    ''' Legt fest, dass der Name in der TreeView angezeigt werden kann
    ''' </summary>
    Public Property Anzeigen() As Boolean
        Get
            Return _Anzeigen
        End Get
        Set(ByVal value As Boolean)
            _Anzeigen = value
        End Set
    End Property
    ''' <summary>
    ''' True when Gruppennummer4 is -1; GibListeDerHinZuVerschiebendenAnwender filters on it.
    ''' </summary>
    Private _Verschieben As Boolean
    ''' <summary>
    ''' Legt fest, dass der Name in der TreeView auch mit der Rechts-Maus angewählt und in ein anderes Konto verschoben werden kann
    ''' </summary>
    Public Property Verschieben() As Boolean
        Get
            Return _Verschieben
        End Get
        Set(ByVal value As Boolean)
            _Verschieben = value
        End Set
    End Property


    ''' <summary>
    ''' In the lists from UserLaden2 this is the current user; in GibSperrendeAnwender results it is
    ''' another user who locks the current one.
    ''' </summary>
    Private _Gruppenname As String
    ''' <summary>
    ''' die Wurzel (zugleich der  Benutzer, der den KOnto-Eintrag erzeugt hat.
    ''' </summary>
    Public Property Gruppenname() As String
        Get
            Return _Gruppenname
        End Get
        Set(ByVal value As String)
            _Gruppenname = value
        End Set
    End Property
    ''' <summary>
    ''' The listed user. In GibSperrendeAnwender results this is always the current user.
    ''' </summary>
    Private _Name1 As String
    ''' <summary>
    ''' Der kontobezeichner des Anwenders
    ''' </summary>
    Public Property Name1() As String
        Get
            Return _Name1
        End Get
        Set(ByVal value As String)
            _Name1 = value
        End Set
    End Property
End Class
''' <summary>
''' Style-Formatierer für (Bildschirm)Schriftfarben. lesen von EMISBC
''' </summary>
Public Class StyleFarben


    ''' <summary>
    ''' The Light theme gets LightGray and every other theme uses AltatecFarben.EMISBC. If reading
    ''' the theme throws, the error is logged and LightGray is returned.
    ''' </summary>
    Public Shared ReadOnly Property TabControlColor As Windows.Media.SolidColorBrush
        Get
            Try
                Select Case brinoFen.GardeBex.LantelixThemeManager.Theme
                    Case brinoFen.GardeBex.Enums.Theme.Light
                        Return Windows.Media.Brushes.LightGray
                    Case Else
                        Return AltatecFarben.EMISBC
                End Select
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "TabControlColor", "")
            End Try
            Return Windows.Media.Brushes.LightGray
        End Get

    End Property
End Class

''' <summary>
''' Ignores the bound value and chooses a brush from the converter parameter alone.
''' </summary>
Public Class FocusedTreeItemColorConverter
    Implements System.Windows.Data.IValueConverter

    ''' <summary>
    ''' Builds a new brush on every read, so the theme's gradient colours are taken at conversion
    ''' time. The points (0,0) to (0,1) run the gradient from top to bottom, and Opacity 0.5 lets
    ''' the item show through.
    ''' </summary>
    Private ReadOnly Property BackgroundGradientBrush() As System.Windows.Media.GradientBrush
        Get
            Return New System.Windows.Media.LinearGradientBrush(brinoFen.GardeBex.LantelixThemeManager.GradientStart, brinoFen.GardeBex.LantelixThemeManager.GradientStop, New System.Windows.Point(0, 0), New System.Windows.Point(0, 1)) _
            With {.Opacity = 0.5}
        End Get
    End Property

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object _
        Implements System.Windows.Data.IValueConverter.Convert
        ' Any parameter other than the exact string "BorderBrush", including Nothing, gets the
        ' gradient. "BorderBrush" gets Transparent, so no border is drawn.
        If Not "BorderBrush".Equals(parameter) Then
            Return BackgroundGradientBrush
        Else
            Return System.Windows.Media.Brushes.Transparent
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object _
        Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Only one-way bindings are supported; a two-way binding would throw here on write-back.
        Throw New NotImplementedException
    End Function

End Class
''' <summary>
''' Klasse die einen Effekt hinzufügt,  wenn bei dragDr
''' </summary>
Public Class TreeViewDropHighlighter

    ''' <summary>
    ''' Anfasser von der Klasse, die grade drag and drob ausführt. bleibt None, wenn vom einem Tree in den andern
    ''' gezogen wird==> keine Einladung zum Platzieren
    ''' </summary>
    Private Shared _CurrentItem As TreeViewItem = Nothing
    ''' <summary>
    ''' Set from the drag effects of the latest enter or over event. An item is highlighted only
    ''' while this is True and that item is _CurrentItem.
    ''' </summary>
    Private Shared _DropPossible As Boolean
    ''' <summary>
    ''' Read-only attached property whose default is False. Each InvalidateProperty call reruns
    ''' CalculateIsPossibleDropTarget, which produces the effective value.
    ''' </summary>
    Private Shared ReadOnly IsPossibleDropTargetKey As DependencyPropertyKey = DependencyProperty.RegisterAttachedReadOnly("IsPossibleDropTarget", GetType(Boolean), GetType(TreeViewDropHighlighter), New FrameworkPropertyMetadata(CType(Nothing, PropertyChangedCallback), New CoerceValueCallback(AddressOf CalculateIsPossibleDropTarget)))
    Public Shared ReadOnly IsPossibleDropTargetProperty As DependencyProperty = IsPossibleDropTargetKey.DependencyProperty

    ''' <summary>
    ''' Getter used by XAML triggers. There is no public setter because the key stays private.
    ''' </summary>
    Public Shared Function GetIsPossibleDropTarget(ByVal obj As DependencyObject) As Boolean
        Return CBool(obj.GetValue(IsPossibleDropTargetProperty))
    End Function

    ''' <summary>
    ''' Ignores the incoming value and returns True only for the item that is _CurrentItem while
    ''' _DropPossible is True.
    ''' </summary>
    Private Shared Function CalculateIsPossibleDropTarget(ByVal item As DependencyObject, ByVal value As Object) As Object
        If item.Equals(_CurrentItem) And _DropPossible Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs once, when the type is first used, for example when a style references
    ''' IsPossibleDropTargetProperty. Passing True for handledEventsToo makes the handlers fire even
    ''' after another handler has marked the event handled. Enter and over share OnDragEvent.
    ''' </summary>
    Shared Sub New()
        EventManager.RegisterClassHandler(GetType(TreeViewItem), UIElement.PreviewDragEnterEvent, New DragEventHandler(AddressOf OnDragEvent), True)
        EventManager.RegisterClassHandler(GetType(TreeViewItem), UIElement.PreviewDragLeaveEvent, New DragEventHandler(AddressOf OnDragLeave), True)
        EventManager.RegisterClassHandler(GetType(TreeViewItem), UIElement.PreviewDragOverEvent, New DragEventHandler(AddressOf OnDragEvent), True)
        EventManager.RegisterClassHandler(GetType(TreeViewItem), UIElement.PreviewDropEvent, New DragEventHandler(AddressOf OnDragDrop), True)
    End Sub

    ''' <summary>
    ''' Order matters here. _CurrentItem is cleared before the old item is invalidated, so its
    ''' coercion yields False and its highlight disappears. The sender then becomes current and is
    ''' invalidated, which yields True when the drag allows an effect. Preview events tunnel from
    ''' the root, so this runs for each TreeViewItem on the route; the innermost item comes last and
    ''' ends up highlighted.
    ''' </summary>
    Public Shared Sub OnDragEvent(ByVal sender As Object, ByVal args As DragEventArgs)
        ' The lock object is the shared property instance, so the three handlers run one at a
        ' time.
        SyncLock IsPossibleDropTargetProperty
            _DropPossible = False
            If Not IsNothing(_CurrentItem) Then
                Dim ItemToUpdate As TreeViewItem = _CurrentItem
                _CurrentItem = Nothing
                ItemToUpdate.InvalidateProperty(IsPossibleDropTargetProperty)
            End If

            ' None means nothing may be dropped here, so the sender will not be highlighted.
            If Not args.Effects = DragDropEffects.None Then
                _DropPossible = True
            End If


            ' The handlers are registered for TreeViewItem only, so the cast succeeds.
            Dim target As TreeViewItem = CType(sender, TreeViewItem)
            If Not IsNothing(target) Then
                _CurrentItem = target
                _CurrentItem.InvalidateProperty(IsPossibleDropTargetProperty)
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Unlike OnDragEvent, the sender stays current but _DropPossible is False, so its invalidation
    ''' yields False and the highlight is removed.
    ''' </summary>
    Public Shared Sub OnDragLeave(ByVal sender As Object, ByVal args As DragEventArgs)
        SyncLock IsPossibleDropTargetProperty
            _DropPossible = False
            If Not IsNothing(_CurrentItem) Then
                Dim ItemToUpdate As TreeViewItem = _CurrentItem
                _CurrentItem = Nothing
                ItemToUpdate.InvalidateProperty(IsPossibleDropTargetProperty)
            End If

            Dim target As TreeViewItem = CType(sender, TreeViewItem)
            If Not IsNothing(target) Then
                _CurrentItem = target
                target.InvalidateProperty(IsPossibleDropTargetProperty)
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Clears the flag and re-evaluates both the last current item and the drop target, so neither
    ''' keeps a highlight after the drop. _CurrentItem itself stays set.
    ''' </summary>
    Private Shared Sub OnDragDrop(ByVal sender As Object, ByVal args As DragEventArgs)
        SyncLock IsPossibleDropTargetProperty
            _DropPossible = False
            If _CurrentItem IsNot Nothing Then
                _CurrentItem.InvalidateProperty(IsPossibleDropTargetProperty)
            End If

            ' TryCast returns Nothing for any sender that is not a TreeViewItem.
            Dim listBoxItem As TreeViewItem = TryCast(sender, TreeViewItem)
            If listBoxItem IsNot Nothing Then
                listBoxItem.InvalidateProperty(IsPossibleDropTargetProperty)
            End If
        End SyncLock

    End Sub

End Class
