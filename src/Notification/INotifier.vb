' Receives each event a monitor decides to show.
Namespace Notification
    Public Interface INotifier
        Sub DisplayEvent(eventInformation As EventInformation)
    End Interface
End Namespace
