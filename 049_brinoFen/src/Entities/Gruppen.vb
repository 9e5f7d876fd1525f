Imports brinoFen.Database.Attributes

Namespace Entities
    ''' <summary>
    ''' A general group record. The Gruppe code, together with the two numbers, says what the row
    ''' belongs to.
    ''' </summary>
    <Table("gruppen")> Public Class Gruppen
        Inherits EntityBase

        ''' <summary>
        ''' Nummer is the only column in this class whose attribute passes True as the second
        ''' argument; every other column passes False.
        ''' </summary>
        <Column("Nummer", True)>
        Public Property Nummer As Long
            Get
                ' Each property reads from the base class store by a string key equal to its
                ' Column name, so renaming one without the other would make the getter and the
                ' mapped column disagree.
                Return GetValue(Of Long)("Nummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Nummer", value)
                ' The setter stores the value before it raises the notification, so a handler that
                ' reads Nummer sees the new value; it does this on every assignment, even one that
                ' repeats the current value.
                OnPropertyChanged("Nummer")
            End Set
        End Property

        <Column("Gruppennummer", False)>
        Public Property Gruppennummer As Long
            Get
                Return GetValue(Of Long)("Gruppennummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Gruppennummer", value)
                OnPropertyChanged("Gruppennummer")
            End Set
        End Property

        ''' <summary>
        ''' Typed Integer, unlike the Long Gruppennummer, so it holds a narrower range of values.
        ''' </summary>
        <Column("Gruppennummer2", False)>
        Public Property Gruppennummer2 As Integer
            Get
                ' The type argument to GetValue and SetValue matches the property type, Integer
                ' here rather than Long, so both calls must change together if this column's type
                ' changes.
                Return GetValue(Of Integer)("Gruppennummer2")
            End Get
            Set(value As Integer)
                SetValue(Of Integer)("Gruppennummer2", value)
                OnPropertyChanged("Gruppennummer2")
            End Set
        End Property

        <Column("Gruppenname", False)>
        Public Property Gruppenname As String
            Get
                Return GetValue(Of String)("Gruppenname")
            End Get
            Set(value As String)
                SetValue(Of String)("Gruppenname", value)
                ' The property name is passed as a literal string, so it has to be edited by hand
                ' if the property is ever renamed.
                OnPropertyChanged("Gruppenname")
            End Set
        End Property

        <Column("Gruppe", False)>
            Public Property Gruppe() As String
                Get
                    Return GetValue(Of String)("Gruppe")
                End Get
                Set(value As String)
                    SetValue(Of String)("Gruppe", value)
                    OnPropertyChanged("Gruppe")
                End Set
            End Property

            <Column("Beschreibung", False)>
            Public Property Beschreibung() As String
                Get
                    Return GetValue(Of String)("Beschreibung")
                End Get
                Set(value As String)
                    SetValue(Of String)("Beschreibung", value)
                    OnPropertyChanged("Beschreibung")
                End Set
            End Property

            <Column("Datum", False)>
            Public Property Datum() As DateTime
                Get
                    ' DateTime is a value type, so Datum and Datum2 can't hold Nothing the way the
                    ' String properties can.
                    Return GetValue(Of DateTime)("Datum")
                End Get
                Set(value As DateTime)
                    SetValue(Of DateTime)("Datum", value)
                    OnPropertyChanged("Datum")
                End Set
            End Property

            <Column("Datum2", False)>
            Public Property Datum2() As DateTime
                Get
                    Return GetValue(Of DateTime)("Datum2")
                End Get
                Set(value As DateTime)
                    SetValue(Of DateTime)("Datum2", value)
                    OnPropertyChanged("Datum2")
                End Set
            End Property


            ''' <summary>
            ''' A new ImageConverter is created on each call, and the file name is resolved by that
            ''' converter.
            ''' </summary>
            Protected Overrides Sub SetImage()
                ' All group records share one fixed icon.
                Image = New ImageConverter().Convert("kiste.ico")
            End Sub

            ''' <summary>
            ''' A public parameterless constructor is what generic code with a New constraint, such
            ''' as Grafiken.FromEntity, needs.
            ''' </summary>
            Public Sub New()

            End Sub

			''' <summary>
			''' Returns Nothing when no Gruppenname is set.
			''' </summary>
			Public Overrides Function ToString() As String
				' Only the name is returned, so any display that relies on ToString shows
				' Gruppenname, not Gruppe or the numbers.
				Return Me.Gruppenname
			End Function

	End Class
End Namespace
