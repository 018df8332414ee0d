Namespace Notification
    ''' <summary>
    ''' The one notifier the monitors know. It hands every event to each notifier given to Init.
    ''' </summary>
    Public Class DispatchNotification
        Implements INotifier

        Private _notifiers As IList(Of INotifier) = New List(Of INotifier)

        Public Sub Init(notifiers As IList(Of INotifier))
            _notifiers = notifiers
        End Sub

        Public Sub DisplayEvent(eventInformation As EventInformation) Implements INotifier.DisplayEvent
            For Each notifier In _notifiers
                notifier.DisplayEvent(eventInformation)
            Next
        End Sub
    End Class
End Namespace
