' Builds ScheduleView dialogs through the default factory and enlarges only the appointment edit
' dialog to 800 by 650.
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView

Public Class CustomScheduleViewDialogHostFactory
    Inherits ScheduleViewDialogHostFactory

    Protected Overrides Function CreateNew(ByVal scheduleView As ScheduleViewBase, ByVal dialogType__1 As DialogType) As IScheduleViewDialogHost
        ' Reuse the default factory to create a dialog
        Dim dialog = MyBase.CreateNew(scheduleView, dialogType__1)

        ' TryCast gives Nothing when the host is not a RadWindow.
        Dim radDialog = TryCast(dialog, RadWindow)


        If dialogType__1 = DialogType.AppointmentEditDialog Then
            radDialog.Width = 800
            radDialog.Height = 650
        End If

        ' Modify the dialog as needed
        Return dialog
    End Function

End Class
