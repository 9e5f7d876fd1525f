#Region "Enums"
''' <summary>
''' Ausführungsmodus des Commands (einfügen/updaten)
''' </summary>
Public Enum [ExecutionMode]
    ''' <summary>
    ''' Update implicitly takes the value 1.
    ''' </summary>
    Insert = 0
    Update
End Enum

Public Enum DialogType
    None = 0
    Info
    Warning
    Query
    [Error]
    Information
End Enum

#End Region

''' <summary>
''' T must derive from EntityBase and have a parameterless constructor.
''' </summary>
Public Interface IMaintainable(Of T As {brinoFen.Entities.EntityBase, New})

    Sub Save()

    Sub Insert()

    Sub Update()

    Sub Delete()

End Interface

Namespace Common

#Region "Enums"
''' <summary>
''' The values are implicit, 0 through 4, in declaration order.
''' </summary>
Public Enum Path
    Programm = 0
    Scann
    WAV
    Reports
    Vorlagen
End Enum

#End Region

''' <summary>
''' Vereinheitlicht den Aufbau von Commands
''' </summary>
''' <typeparam name="T">Commandparameter für die Erstellung des Items</typeparam>
Public Interface ICommand(Of T, K)

    ''' <summary>
    ''' Returns True on success. Neither T nor K appears in any member.
    ''' </summary>
    Function Execute() As Boolean

End Interface

Public Interface INotifyable(Of T)

    Sub Notify(args As T)
End Interface

Public Interface IProgressable
    ReadOnly Property CurrentProgress() As Integer

    Property Status As String

    Sub Start()

    Sub Add(work As Action, message As String)
End Interface

''' <summary>
''' Allgemeines Interface für Prozesse mit Hilfe von starten einer Action
''' </summary>
Public Interface IProcess

    Sub Start()

    Function GetAction() As System.Action

    Function GetParams() As String

End Interface

End Namespace
