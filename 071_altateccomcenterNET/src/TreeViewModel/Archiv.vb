' Models a subfolder node that sits under an Ordner, derives its database path from the parent's
' name and its own, and can hold Archiv2 children. Setting SQLPfad is where the special folders
' under Posteingang are recognised. Erledigt gains an Archiv child when the parent allows an
' archive, and both Erledigt and Privat are locked against deleting and renaming. Because that
' check reads Name and Parent, both must be set before SQLPfad.
Imports brinoFen.IOHelper
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.ComponentModel

Namespace TreeViewModel
Public Class Archiv
    Inherits Basis

    Public Sub New()
        Try
            ' The Basis constructor runs first and sets IsFavorable to False, so the True set here
            ' wins. This node starts favourable but without the option to add subfolders.
            mBase = New Basis
            IsFolderAddable = False
            IsFavorable = True
            Icon = New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.small/klein_laufwerk_folder.png"))

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "New", "")
        End Try
    End Sub

    Private _mBase As Basis
    Property mBase() As Basis
        Get
            Return Me._mBase
        End Get
        Set(value As Basis)
            Me._mBase = value
        End Set
    End Property
    Private _Icon As BitmapImage
    Property Icon() As BitmapImage
        Get
            Return Me._Icon
        End Get
        Set(value As BitmapImage)
            Me._Icon = value
        End Set
    End Property
    Private _IsFavorite As Boolean
    Property IsFavorite() As Boolean
        Get
            Return Me._IsFavorite
        End Get
        Set(value As Boolean)
            Me._IsFavorite = value
        End Set
    End Property
    Private _sql_pfad As String
    Public Property SQLPfad() As String
        Get
            Return Me._sql_pfad
        End Get
        Set(ByVal value As String)
            Try
                ' The value is stored before the checks, so it is kept even when Parent is Nothing
                ' and the name comparison throws and is logged.
                Me._sql_pfad = value
                If Me.Parent.Name = "Posteingang" And Me.Name = "Erledigt" _
                    And Me.Parent.ErlaubeArchiv Then
                    ' Ich wurde gerade zum Erledigten Ordner, er hat aber ein Agenten-Archiv, also biete das auch an.
                    Me.Archiv2.Add(New TreeViewModel.Archiv2 With {.Name = "Archiv", .Parent2 = Me})
                    Me.IsDeletable = False
                    Me.IsRenamable = False
                End If
                If Me.Parent.Name = "Posteingang" And Me.Name = "Privat" Then
                    Me.IsDeletable = False
                    Me.IsRenamable = False
                End If
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "SQLPfad", "")
            End Try

        End Set
    End Property
    ''' <summary>
    ''' Builds Parent &amp; "\\" &amp; Name with a literal double backslash, the same form the path
    ''' lists in Basis match against. A parent whose name starts with sms, in any case, contributes
    ''' only its first three characters, so parent "SMS Eingang" and name "Test" give "SMS\\Test".
    ''' Without a parent the result is empty, and a failure is logged and also yields empty.
    ''' </summary>
    Public Overrides ReadOnly Property SQL_Ordnerpfad() As String
        Get
            If Me.Parent IsNot Nothing Then
                Try
                    If Me.Parent.Name.ToLower.StartsWith("sms") Then
                        Return Me.Parent.Name.Substring(0, 3) & "\\" & Me.Name
                    Else
                        Return Me.Parent.Name & "\\" & Me.Name
                    End If

                Catch ex As Exception
                    brinoFen.altatecClass.WriteErrLog(ex, "SQL_Ordnerpfad", "")
                End Try
            Else
                Return String.Empty
            End If
            Return String.Empty
        End Get
    End Property

    Private _DB_Index As Long = -1
    Public Property DB_Index() As Long
        Get
            Return Me._DB_Index
        End Get
        Set(value As Long)
            Me._DB_Index = value
        End Set
    End Property
    Private _Parent As Ordner
    Public Overridable Property Parent() As Ordner
        Get
            Return Me._Parent
        End Get
        Set(value As Ordner)
            Me._Parent = value
        End Set
    End Property

    Private _Archiv2 As System.Collections.ObjectModel.ObservableCollection(Of Archiv2) = New System.Collections.ObjectModel.ObservableCollection(Of Archiv2)
    Public Property Archiv2() As System.Collections.ObjectModel.ObservableCollection(Of Archiv2)
        Get
            Return Me._Archiv2
        End Get
        Set(value As System.Collections.ObjectModel.ObservableCollection(Of Archiv2))
            Me._Archiv2 = value
        End Set
    End Property
End Class
End Namespace
