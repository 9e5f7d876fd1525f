Imports System.Reflection

Namespace Common
    ''' <summary>
    ''' Enthält Informationen hinsichtlich einer Property.
    ''' </summary>
    Public Class PropertyValue
        Inherits BindableBase
        Private _PropertyType As Type
        Private _value As Object
        ''' <summary>
        ''' Enthält Informationen über die Property, wie u.A. setter/getter.
        ''' </summary>
        Private Property PropertyInfoObject As PropertyInfo
        ''' <summary>
        ''' Übergeordnetes Objekt der Eigenschaft
        ''' </summary>
        Private Property BaseObject As Object
        Public ReadOnly Property Name As String
            Get
                Return PropertyInfoObject.Name
            End Get
        End Property
        Public ReadOnly Property PropertyType As Type
            Get
                Return PropertyInfoObject.PropertyType
            End Get
        End Property

        ''' <summary>
        ''' Default-Konstruktor der Klasse.
        ''' </summary>
        Sub New(propertyInfoObject As PropertyInfo, baseObject As Object)
            Me.PropertyInfoObject = propertyInfoObject
            Me.BaseObject = baseObject
        End Sub
        ''' <summary>
        ''' Getter und Setter für Wert dieser Property.
        ''' </summary>
        Public Property Value() As Object
            Get
                Return PropertyInfoObject.GetValue(BaseObject, Nothing)
            End Get
            Set(value As Object)
                PropertyInfoObject.SetValue(BaseObject, value, Nothing)
                OnPropertyChanged("Value")
            End Set
        End Property

    End Class
End Namespace
