' Provides an information record that sits in a folder (Ordner), has a creator and carries text
' content, plus the files attached to it. Every column property reads and writes through the base
' class's GetValue/SetValue under the database column name and then raises a change notification.
' The two commands add and remove attached Infodbdatei rows and then notify "Files", which makes
' bindings re-read the attached files. The folder link is stored only as OrdnerID. Parent, Path
' and ChangeParent turn that ID into an Ordner or a display path on each call.
Imports brinoFen.Entities.Common
Imports System.Windows
Imports brinoFen.Database.Attributes

Namespace Entities

<Table("infodb")> _
Public Class Infodb
    Inherits EntityBase
    Implements IOrdnerReferenceable, ICreatorReferencable, ISubjectContentContainable

    Public Event ObjectChanged() Implements IOrdnerReferenceable.ObjectChanged


#Region "Commands"
    ''' <summary>
    ''' A new command object is built on every read of the property. Each chosen file is passed to
    ''' Infodbdatei.Register with Path.Scann, so it is copied into the scan directory and linked to
    ''' this record's ID. Register's return value is ignored, and any exception from the file copy
    ''' reaches the command's caller.
    ''' </summary>
    Public ReadOnly Property RegisterFileCommand As Telerik.Windows.Controls.DelegateCommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(Sub(a)
                                                                    Dim dialog As New Microsoft.Win32.OpenFileDialog
                                                                    dialog.Multiselect = True
                                                                    ' The dialog result is not checked, so a cancelled
                                                                    ' dialog leaves FileNames empty. The loop then
                                                                    ' registers nothing, but "Files" is still raised.
                                                                    dialog.ShowDialog()
                                                                    If Not dialog.FileNames Is Nothing Then
                                                                        For Each file In dialog.FileNames
                                                                            Infodbdatei.Register(Me, file, brinoFen.Common.Path.Scann)
                                                                        Next
                                                                        OnPropertyChanged("Files")
                                                                    End If
                                                                End Sub)
        End Get
    End Property

    Public ReadOnly Property DeleteCommand As Telerik.Windows.Controls.DelegateCommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(Sub(a)
                                                                    ' The command parameter must be an Infodbdatei or
                                                                    ' Nothing, because DirectCast throws for any other
                                                                    ' type. A Nothing parameter does nothing.
                                                                    Dim file = DirectCast(a, Infodbdatei)
                                                                    If Not file Is Nothing Then
                                                                        If MsgBox2("Wollen Sie '" & file.ToString & "' wirklich löschen?",
                                                                                   MessageBoxButton.YesNo, "Achtung!",
                                                                                   MessageBoxImage.Information, MessageBoxOptions.None) =
                                                                                   MessageBoxResult.Yes Then
                                                                            ' The file list is refreshed only when Delete
                                                                            ' reports success, so a refused or failed delete
                                                                            ' leaves bindings unchanged.
                                                                            If file.Delete(True) Then OnPropertyChanged("Files")
                                                                        End If
                                                                    End If
                                                                End Sub)
        End Get
    End Property
#End Region


#Region "Properties"
    ''' <summary>
    ''' Nummer is the only column in this class marked with True in the Column attribute. ID is this
    ''' record's number, and Files and ChangeParent rely on it.
    ''' </summary>
    <Column("Nummer", True)>
    Public Property ID As Long
        Get
            Return GetValue(Of Long)("Nummer")
        End Get
        Set(value As Long)
            SetValue(Of Long)("Nummer", value)
            OnPropertyChanged("Nummer")
        End Set
    End Property

    <Column("Quelle", False)>
    Public Property Quelle As String
        Get
            Return GetValue(Of String)("Quelle")
        End Get
        Set(value As String)
            SetValue(Of String)("Quelle", value)
            OnPropertyChanged("Quelle")
        End Set
    End Property

    <Column("Datum", False)>
    Public Property Datum As DateTime
        Get
            Return GetValue(Of DateTime)("Datum")
        End Get
        Set(value As DateTime)
            SetValue(Of DateTime)("Datum", value)
            OnPropertyChanged("Datum")
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, so this value only ever comes from what the base class has loaded for
    ''' the TSTAMP column.
    ''' </summary>
    <Column("TSTAMP", False)>
    Public ReadOnly Property TSTAMP As DateTime
        Get
            Return GetValue(Of DateTime)("TSTAMP")
        End Get
    End Property

    Public ReadOnly Property DatumShort As String
        Get
            Try
                ' Datum is first turned into a string and then parsed back with the current
                ' culture, which drops the time part. If that parse throws, the property gives an
                ' empty string instead of failing the binding.
                Return DateTime.Parse(CStr(Datum)).ToShortDateString
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' This is the only setter here that raises ObjectChanged, so renaming notifies
    ''' IOrdnerReferenceable listeners while moving via ChangeParent does not. Shadows hides a base
    ''' member of the same name.
    ''' </summary>
    <Column("Kurzbeschreibung", False)>
    Public Shadows Property Kurzbeschreibung As String Implements IOrdnerReferenceable.Name
        Get
            Return GetValue(Of String)("Kurzbeschreibung")
        End Get
        Set(value As String)
            SetValue(Of String)("Kurzbeschreibung", value)
            OnPropertyChanged("Kurzbeschreibung")
            RaiseEvent ObjectChanged()
        End Set
    End Property

    ''' <summary>
    ''' The property is exposed as Content but stored in the Beschreibung column, so its
    ''' notification uses "Content", not the column name.
    ''' </summary>
    <Column("Beschreibung", False)>
    Public Shadows Property Content As String Implements ISubjectContentContainable.Content
        Get
            Return GetValue(Of String)("Beschreibung")
        End Get
        Set(value As String)
            SetValue(Of String)("Beschreibung", value)
            OnPropertyChanged("Content")
        End Set
    End Property

    <Column("Kategorie", False)>
    Public Property Kategorie As String
        Get
            Return GetValue(Of String)("Kategorie")
        End Get
        Set(value As String)
            SetValue(Of String)("Kategorie", value)
            OnPropertyChanged("Kategorie")
        End Set
    End Property

    <Column("Username", False)>
    Public Shadows Property Username As String Implements ICreatorReferencable.Username
        Get
            Return GetValue(Of String)("Username")
        End Get
        Set(value As String)
            SetValue(Of String)("Username", value)
            OnPropertyChanged("Username")
        End Set
    End Property

    <Column("Computername", False)>
    Public Property Computername As String
        Get
            Return GetValue(Of String)("Computername")
        End Get
        Set(value As String)
            SetValue(Of String)("Computername", value)
            OnPropertyChanged("Computername")
        End Set
    End Property

    <Column("Sicherheitsstufe", False)>
    Public Shadows Property Sicherheitsstufe As Integer
        Get
            Return GetValue(Of Integer)("Sicherheitsstufe")
        End Get
        Set(value As Integer)
            SetValue(Of Integer)("Sicherheitsstufe", value)
            OnPropertyChanged("Sicherheitsstufe")
        End Set
    End Property

    <Column("OrdnerID", False)>
    Public Property OrdnerID As Long
        Get
            Return GetValue(Of Long)("OrdnerID")
        End Get
        Set(value As Long)
            SetValue(Of Long)("OrdnerID", value)
            OnPropertyChanged("OrdnerID")
        End Set
    End Property

    Public ReadOnly Property Files As ObjectModel.ObservableCollection(Of Infodbdatei)
        Get
            ' A fresh EntitySelection is built on every read, so each access queries the rows
            ' whose InfoDBNummer equals this ID. Raising "Files" is enough to reload the list.
            Return New Database.EntitySelection(Of Infodbdatei)("WHERE InfoDBNummer = " & ID & ";", True)
        End Get
    End Property

    Public ReadOnly Property Creator As User Implements ICreatorReferencable.Creator
        Get
            Return User.GetByName(Username)
        End Get
    End Property

    Public ReadOnly Property Path As String Implements IOrdnerReferenceable.Path, ICreatorReferencable.Path
        Get
            ' The Parent lookup and the parent's own Path are evaluated on every read. For
            ' example, a parent path "Projekte / Kunden" with Kurzbeschreibung "Notiz" gives
            ' "Projekte / Kunden / Notiz". A missing parent or an empty parent path gives just
            ' "Notiz".
            If Parent Is Nothing Then Return ToString()
            Dim ordnerpath = Parent.Path
            If Not String.IsNullOrEmpty(ordnerpath) Then
                Return ordnerpath & " / " & ToString()
            Else
                Return ToString()
            End If

        End Get
    End Property

    Public Sub ChangeParent(ordnerObj As Ordner) Implements IOrdnerReferenceable.ChangeParent
        ' Passing Nothing does nothing. A folder of type Dokumente and the current folder are both
        ' rejected with an exception before OrdnerID changes. Otherwise the new ID is written and
        ' saved at once.
        If Not ordnerObj Is Nothing Then
            If ordnerObj.GetOrdnerType = OrdnerType.Dokumente Then Throw New Exception("Es können keine Dateien in den Dokumenten Ordner verschoben werden")
            If OrdnerID = ordnerObj.ID Then Throw New Exception("Aktion ist nicht möglich." &
                                                                "Die Information '" &
                                                                ToString() & "' ist bereits im Ordner vorhanden.")
            OrdnerID = ordnerObj.ID
            ToDatabase()
        End If
    End Sub

    Public Function Parent() As Ordner Implements IOrdnerReferenceable.Parent
        ' The folder is looked up by OrdnerID on every call, and nothing is cached.
        Return Database.EntitySelection(Of Ordner).GetSingleEntity(OrdnerID)
    End Function

#End Region

#Region "Methods"

    Protected Overrides Sub SetImage()
        ' Every record shows the same icon, loaded by resource name through ImageConverter.
        Image = New ImageConverter().Convert(Nothing, Nothing, "info.ico", Nothing)
    End Sub


    Public Overrides Function ToString() As String
        ' Kurzbeschreibung is what Path and the confirmation and error messages show for this
        ' record.
        Return Kurzbeschreibung
    End Function
#End Region
End Class
End Namespace
