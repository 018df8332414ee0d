' Notifier that can also open the folder of the last event.
Namespace Notification
    Public Interface IBalloonNotifier
        Inherits IVisualNotifier
        Sub OpenLastEventFolder()
    End Interface
End Namespace
