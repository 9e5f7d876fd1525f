' Supplies the shared state and folder-path logic for every node of the folder tree: name, plus
' selection and expansion with change notification. It also holds the flags that decide whether a
' node may be deleted, renamed, emptied, favoured or given subfolders. Most classification
' properties read the overridable SQL_Ordnerpfad and match it against fixed folder names, so
' subclasses that build longer paths change which cases match. IstAusgehend also writes its result
' into EmailItem.IstAusgehend, and getUser walks up the parent chain to find the owning Anwender.
Imports brinoFen.IOHelper
Imports System.Windows
Imports System.ComponentModel
Namespace TreeViewModel
Public Class Basis
    Implements INotifyPropertyChanged


    Private _Name As String
    Private _isSelected As Boolean = False
    Private _expanded As Boolean = False
    Private _isDeletable As Boolean = False
    Private _isRenamable As Boolean = False
    Private _isFolderAddable As Boolean
    Public Sub New()
        IsFavorable = False
    End Sub
    Public ReadOnly Property IstAusgehend() As Boolean

        Get
            Try
                ' Only the first path segment counts. "Gesendete Objekte\\Archiv" splits on the
                ' backslashes into "Gesendete Objekte", "" and "Archiv", so an archive below an
                ' outgoing folder is also outgoing. A Nothing path throws, is logged and gives
                ' False.
                Dim Ordnerpfad As String = SQL_Ordnerpfad
                Dim Pfade = Ordnerpfad.Split("/"c, "\"c)
                If Pfade.Length > 0 Then Ordnerpfad = Pfade(0)
                Select Case Ordnerpfad
                    Case "Postausgang", "SMS", "Gesendete Objekte", "Wird gesendet", "Fehler", "Backup", "Faxausgang", "Mail Delivery"
                        ' Every read stores its result in EmailItem.IstAusgehend, so the node
                        ' evaluated last decides that value.
                        EmailItem.IstAusgehend = True
                        Return True
                End Select
                EmailItem.IstAusgehend = False
                Return False
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IstAusgehend", "")
            End Try
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The label follows the direction: outgoing folders show the recipient, all others the sender.
    ''' </summary>
    Public ReadOnly Property AdressBezeichner() As String
        Get
            If Me.IstAusgehend Then Return "An:"
            Return "Von:"
        End Get
    End Property
    Public ReadOnly Property DatumsBezeichner() As String
        Get
            If Me.IstAusgehend Then Return "Gesendet:"
            Return "Empfangen:"
        End Get
    End Property
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            Me._Name = value
        End Set
    End Property
    Public ReadOnly Property IstAllgemeinerFax() As Boolean
        Get
            Try
                ' Uses exact type checks, so subclasses of Anwender or Ordner never qualify. Or
                ' and And evaluate every operand.
                If ((Me.Name = "Faxeingang" Or Me.Name = "Faxausgang") And Me.GetType Is GetType(Anwender)) _
                    Or (Me.Name = "Archiv" And Me.GetType Is GetType(Ordner)) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IstFax", "")
            End Try
            Return False
        End Get
    End Property
    Public ReadOnly Property IstFax() As Boolean
        Get
            Try
                Dim Ordnerpfad As String = SQL_Ordnerpfad
                Select Case Ordnerpfad
                    ' Matches the whole path, including the double-backslash archive paths that
                    ' Archiv.SQL_Ordnerpfad builds.
                    Case "Faxeingang", "Faxausgang", "Faxeingang\\Archiv", "Faxausgang\\Archiv", "Archiv"
                        Return True
                End Select
                Return False
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IstFax", "")
            End Try
            Return False
        End Get
    End Property

    Public Overloads Property Selected() As Boolean
        Get
            Return Me._isSelected
        End Get
        Set(value As Boolean)
            Me._isSelected = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Selected"))
        End Set
    End Property
    Public Overloads Property Expanded() As Boolean
        Get
            Return Me._expanded
        End Get
        Set(value As Boolean)
            Me._expanded = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Expanded"))
        End Set
    End Property
    Public Property IsDeletable() As Boolean
        Get
            Return Me._isDeletable
        End Get
        Set(value As Boolean)
            Me._isDeletable = value
        End Set
    End Property
    Public Property IsRenamable() As Boolean
        Get
            Try
                ' Renaming is refused whenever the user shown in MainWindow differs from the
                ' logged-in user, regardless of the stored flag.
                If MainWindow.SelectedUsername <> brinoFen.altatecClass.Username Then Return False
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IsRenamable", "")
            End Try

            Return Me._isRenamable
        End Get
        Set(value As Boolean)
            Me._isRenamable = value
        End Set
    End Property
    Public Property IsFolderAddable() As Boolean
        Get
            Return Me._isFolderAddable
        End Get
        Set(value As Boolean)
            Me._isFolderAddable = value
        End Set
    End Property

    Public ReadOnly Property IsEmptyable() As Boolean
        Get
            Try
                ' Calling Equals on the literal lets a Nothing path return False instead of
                ' throwing.
                If "Gelöschte Objekte".Equals(Me.SQL_Ordnerpfad) Then Return True
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IsEmptyable", "")
            End Try

            Return False
        End Get
    End Property
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private _IsFavorable As Boolean
    Public Property IsFavorable() As Boolean
        Get
            Return Me._IsFavorable
        End Get
        Set(value As Boolean)
            Me._IsFavorable = value
        End Set
    End Property
    Public Overridable ReadOnly Property SQL_Ordnerpfad() As String
        Get
            Try
                ' Any name starting with sms, in any case, is cut to its first three characters,
                ' keeping their original case, so "SMS-Eingang" gives "SMS". A Nothing Name
                ' throws, is logged and gives an empty string.
                If Name.ToLower.StartsWith("sms") Then
                    Return Name.Substring(0, 3)
                Else
                    Return Name
                End If

            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "SQL_Ordnerpfad", "")
            End Try

            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property Anwender() As String
        Get
            ' Requires getUser to find an owner; when it returns Nothing, reading Name throws.
            Return getUser(Me).Name
        End Get
    End Property
    Private Function getUser(treeItm As Basis) As Anwender
        Try

            If treeItm IsNot Nothing Then
                ' Select Case compares Type objects for equality, so only these exact types are
                ' resolved and any other type falls through to Nothing. Each branch climbs further
                ' the deeper its node sits; an Archiv2 reaches its user through Parent2 and then
                ' two Parent steps.
                Select Case treeItm.GetType
                    Case GetType(Anwender)
                        Return DirectCast(treeItm, Anwender)
                    Case GetType(Archiv)
                        Return DirectCast(treeItm, Archiv).Parent.Parent
                    Case GetType(Archiv2)
                        Return DirectCast(treeItm, Archiv2).Parent2.Parent.Parent
                    Case GetType(Ordner)
                        Return DirectCast(treeItm, Ordner).Parent
                    Case Else

                End Select
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "getUser", "")
        End Try

        Return Nothing
    End Function
    Public ReadOnly Property HatArchiv() As Boolean
        Get
            Try
                Dim Ordnerpfad As String = SQL_Ordnerpfad
                Select Case Ordnerpfad
                    ' These are the folders that have an archive below them. IstArchiv lists the
                    ' matching archive paths, each formed by appending \\Archiv, plus a bare
                    ' Archiv.
                    Case "Posteingang\\Erledigt", "Gesendete Objekte", "Faxausgang", "Faxeingang"
                        Return True
                End Select
                Return False
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "HatArchiv", "")
            End Try
            Return False
        End Get
    End Property
    Public ReadOnly Property IstArchiv() As Boolean
        Get
            Try
                Dim Ordnerpfad As String = SQL_Ordnerpfad
                Select Case Ordnerpfad
                    Case "Posteingang\\Erledigt\\Archiv", "Gesendete Objekte\\Archiv", "Faxausgang\\Archiv", "Faxeingang\\Archiv", "Archiv"
                        Return True
                End Select
                Return False
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "IstArchiv", "")

            End Try
            Return False
        End Get
    End Property

End Class
End Namespace
