Imports altatec.Datenbank.Tabellen
Imports altatec.MVVM

Namespace Global.altatec
''' <summary>
''' Holds one row of country codes. Each setter stores the value and then raises a change
''' notification under the property's own name. The constructor fills the backing fields directly,
''' so building an instance raises no notifications.
''' </summary>
Public Class länder
  Inherits EntitieBase

  ''' <summary>Initializes a new instance of the länder class.</summary>
  Public Sub New(ByVal id As System.Int64, ByVal isonum As System.String, ByVal isolong As System.String, ByVal iso2 As System.String, ByVal iso3 As System.String, ByVal tstamp As System.String)
    _id = id

    _ISONum = isonum

    _ISOLong = isolong

    _ISO2 = iso2

    _ISO3 = iso3

    _TStamp = tstamp

  End Sub


#Region "Properties"

  ' Fields
  ' Properties
  Private _id As Int64

  Public Property id() As Int64
    Get
      Return _id
    End Get
    Set(ByVal value As Int64)
      _id = value
      ' Notification comes after the store, so a listener that reads id back sees the new value.
      NotifyPropertyChanged("id")
    End Set
  End Property

  Private _ISONum As String

  Public Property ISONum() As String
    Get
      Return _ISONum
    End Get
    Set(ByVal value As String)
      _ISONum = value
      NotifyPropertyChanged("ISONum")
    End Set
  End Property

  Private _ISOLong As String

  Public Property ISOLong() As String
    Get
      Return _ISOLong
    End Get
    Set(ByVal value As String)
      _ISOLong = value
      NotifyPropertyChanged("ISOLong")
    End Set
  End Property

  Private _ISO2 As String

  Public Property ISO2() As String
    Get
      Return _ISO2
    End Get
    Set(ByVal value As String)
      _ISO2 = value
      NotifyPropertyChanged("ISO2")
    End Set
  End Property

  Private _ISO3 As String

  Public Property ISO3() As String
    Get
      Return _ISO3
    End Get
    Set(ByVal value As String)
      _ISO3 = value
      NotifyPropertyChanged("ISO3")
    End Set
  End Property

  Private _TStamp As String

  ''' <summary>
  ''' TStamp is a String here, not a Date as in the other tables, so this class neither parses nor
  ''' formats a date.
  ''' </summary>
  Public Property TStamp() As String
    Get
      Return _TStamp
    End Get
    Set(ByVal value As String)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property
#End Region ' Properties

End Class

End Namespace
