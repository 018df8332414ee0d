' Notifier that can show the last event again on demand.
Namespace Notification
    Public Interface IVisualNotifier
        Inherits INotifier

        Sub DisplayLastEvent()
    End Interface
End Namespace
