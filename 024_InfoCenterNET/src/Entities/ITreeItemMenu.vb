Imports System.Windows.Input

Namespace Entities
    ''' <summary>
    ''' Interface, welches die Schnittstelle zwischen BaseTreeItem und dessen Menüs darstellt
    ''' </summary>
    ''' <remarks>Für weitere Hinweise s. TreeItems.cd</remarks>
    Public Interface ITreeItemMenu

        ''' <summary>
        ''' Command, welches zur Verfügung stellt, einen Eintrag zur InfoDb hinzuzufügen
        ''' </summary>
        ReadOnly Property AddInfoDbCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, einen Kunden mit einer TeamViewer-ID zu verbinden
        ''' </summary>
        ReadOnly Property AddTeamViewerCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, einen Kunden mit einem Remote-Desktop zu verbinden
        ''' </summary>
        ReadOnly Property AddRemoteDesktopCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, einen Kunden mit einem Programm zu verbinden
        ''' </summary>
        ReadOnly Property AddProgrammCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, einen Kunden mit einer Website zu verbinden
        ''' </summary>
        ReadOnly Property AddWebsiteCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, dass ein WakeOnLan-Befehl an einen Kunden geschickt wird
        ''' </summary>
        ReadOnly Property AddWakeOnLanCommand As ICommand


        ''' <summary>
        ''' Command, welches zur Verfügung stellt, dass der TreeItem samt allen subItems gelöscht wird
        ''' </summary>
        ReadOnly Property DeleteCommand As ICommand

    End Interface
End Namespace
