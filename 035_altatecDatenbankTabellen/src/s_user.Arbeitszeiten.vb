' Holds a user's working-time settings as bindable properties: from and to times per weekday as
' text, a break value per weekday as Double, several Integer flags, a target value and a hash
' string. Every setter writes its backing field and then calls NotifyPropertyChanged, inherited
' from EntitieBase, passing the property's own name. Getters return the stored field unchanged. No
' property validates, converts or depends on another, so they can be assigned in any order.
Partial Public Class s_user
    Inherits altatec.MVVM.EntitieBase
#Region "Daten"
#End Region
#Region "Properties"

    ''' <summary>
    ''' Times are kept as plain strings, so any text is accepted here, including empty or malformed
    ''' values. Any parsing or comparison of a from/to pair is left to the code that reads them.
    ''' </summary>
    Public Property DienstagBis As String
        Set(value As String)
            ' The field is written before the notification so that a listener reading DienstagBis
            ' inside its handler already sees the new value. If the two steps were swapped,
            ' listeners would read the old value.
            _DienstagBis = value
            ' The name is a string literal, so renaming the property requires changing this string
            ' to match. There is no equality check: assigning the same value again still raises
            ' the notification.
            NotifyPropertyChanged("DienstagBis")
        End Set
        Get
            Return _DienstagBis
        End Get
    End Property

    Public Property MittwochVon As String
        Set(value As String)
            _MittwochVon = value
            NotifyPropertyChanged("MittwochVon")
        End Set
        Get
            Return _MittwochVon
        End Get
    End Property

    Public Property MittwochBis As String
        Set(value As String)
            _MittwochBis = value
            NotifyPropertyChanged("MittwochBis")
        End Set
        Get
            Return _MittwochBis
        End Get
    End Property

    Public Property DonnerstagVon As String
        Set(value As String)
            _DonnerstagVon = value
            NotifyPropertyChanged("DonnerstagVon")
        End Set
        Get
            Return _DonnerstagVon
        End Get
    End Property

    Public Property DonnerstagBis As String
        Set(value As String)
            _DonnerstagBis = value
            NotifyPropertyChanged("DonnerstagBis")
        End Set
        Get
            Return _DonnerstagBis
        End Get
    End Property

    Public Property FreitagVon As String
        Set(value As String)
            _FreitagVon = value
            NotifyPropertyChanged("FreitagVon")
        End Set
        Get
            Return _FreitagVon
        End Get
    End Property

    Public Property FreitagBis As String
        Set(value As String)
            _FreitagBis = value
            NotifyPropertyChanged("FreitagBis")
        End Set
        Get
            Return _FreitagBis
        End Get
    End Property

    Public Property SamstagVon As String
        Set(value As String)
            _SamstagVon = value
            NotifyPropertyChanged("SamstagVon")
        End Set
        Get
            Return _SamstagVon
        End Get
    End Property

    Public Property SamstagBis As String
        Set(value As String)
            _SamstagBis = value
            NotifyPropertyChanged("SamstagBis")
        End Set
        Get
            Return _SamstagBis
        End Get
    End Property

    Public Property SonntagVon As String
        Set(value As String)
            _SonntagVon = value
            NotifyPropertyChanged("SonntagVon")
        End Set
        Get
            Return _SonntagVon
        End Get
    End Property

    Public Property SonntagBis As String
        Set(value As String)
            _SonntagBis = value
            NotifyPropertyChanged("SonntagBis")
        End Set
        Get
            Return _SonntagBis
        End Get
    End Property

    ''' <summary>
    ''' Break values are stored as raw Doubles with no range check, so zero, negative or fractional
    ''' values pass through unchanged.
    ''' </summary>
    Public Property PauseMontag As Double
        Set(value As Double)
            _PauseMontag = value
            NotifyPropertyChanged("PauseMontag")
        End Set
        Get
            Return _PauseMontag
        End Get
    End Property

    Public Property PauseDienstag As Double
        Set(value As Double)
            _PauseDienstag = value
            NotifyPropertyChanged("PauseDienstag")
        End Set
        Get
            Return _PauseDienstag
        End Get
    End Property

    Public Property PauseMittwoch As Double
        Set(value As Double)
            _PauseMittwoch = value
            NotifyPropertyChanged("PauseMittwoch")
        End Set
        Get
            Return _PauseMittwoch
        End Get
    End Property

    Public Property PauseDonnerstag As Double
        Set(value As Double)
            _PauseDonnerstag = value
            NotifyPropertyChanged("PauseDonnerstag")
        End Set
        Get
            Return _PauseDonnerstag
        End Get
    End Property

    Public Property PauseFreitag As Double
        Set(value As Double)
            _PauseFreitag = value
            NotifyPropertyChanged("PauseFreitag")
        End Set
        Get
            Return _PauseFreitag
        End Get
    End Property

    Public Property PauseSamstag As Double
        Set(value As Double)
            _PauseSamstag = value
            NotifyPropertyChanged("PauseSamstag")
        End Set
        Get
            Return _PauseSamstag
        End Get
    End Property

    Public Property PauseSonntag As Double
        Set(value As Double)
            _PauseSonntag = value
            NotifyPropertyChanged("PauseSonntag")
        End Set
        Get
            Return _PauseSonntag
        End Get
    End Property

    ''' <summary>
    ''' Like the other Integer properties below, this stores whatever number is assigned. Nothing
    ''' here restricts it to particular values.
    ''' </summary>
    Public Property Recht41 As Integer
        Set(value As Integer)
            _Recht41 = value
            NotifyPropertyChanged("Recht41")
        End Set
        Get
            Return _Recht41
        End Get
    End Property

    ''' <summary>
    ''' Despite the JN suffix, the value is an Integer, not a Boolean, so values other than 0 and 1
    ''' are stored as given. The same holds for AussendienstJN and KernzeitIgnorierenJN.
    ''' </summary>
    Public Property DienstortPrivatJN As Integer
        Set(value As Integer)
            _DienstortPrivatJN = value
            NotifyPropertyChanged("DienstortPrivatJN")
        End Set
        Get
            Return _DienstortPrivatJN
        End Get
    End Property

    Public Property AussendienstJN As Integer
        Set(value As Integer)
            _AussendienstJN = value
            NotifyPropertyChanged("AussendienstJN")
        End Set
        Get
            Return _AussendienstJN
        End Get
    End Property

    ''' <summary>
    ''' The target value is stored as a Double with no rounding or bounds, so it can carry
    ''' fractions, zero or negative numbers.
    ''' </summary>
    Public Property Soll As Double
        Set(value As Double)
            _Soll = value
            NotifyPropertyChanged("Soll")
        End Set
        Get
            Return _Soll
        End Get
    End Property

    Public Property KernzeitIgnorierenJN As Integer
        Set(value As Integer)
            _KernzeitIgnorierenJN = value
            NotifyPropertyChanged("KernzeitIgnorierenJN")
        End Set
        Get
            Return _KernzeitIgnorierenJN
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the string exactly as passed and computes nothing itself. Any hashing or
    ''' comparison has to happen in the caller.
    ''' </summary>
    Public Property Hash As String
        Set(value As String)
            _Hash = value
            NotifyPropertyChanged("Hash")
        End Set
        Get
            Return _Hash
        End Get
    End Property

#End Region

End Class
