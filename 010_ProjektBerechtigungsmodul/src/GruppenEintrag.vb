''' <summary>
''' Holds one group name. ToString returns it, so lists show the name directly.
''' </summary>
Public Class GruppenEintrag
    Private m_Gruppen As String

    Public Property Gruppen() As String
        'Damit wird dem Programm mitgeteilt
        'dass auf den gruppeNamen auch extern 
        'zugegriffen werden kann
        Get
            Return m_Gruppen
        End Get
        'Set wird dazu benötigt an variablen 
        'schreibende Änderungen vom außen vorzunehmen
        Set(value As String)
            m_Gruppen = (value)
        End Set
    End Property
    Public Sub New(ByVal GruppenName As String)
        m_Gruppen = GruppenName
    End Sub
    ''' <summary>
    ''' Returns Nothing when created with Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Gruppen
    End Function
End Class
