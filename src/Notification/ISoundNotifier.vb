Namespace Notification
    ''' <summary>
    ''' Notifier that plays a sound for an event.
    ''' </summary>
    Public Interface ISoundNotifier
        Inherits INotifier
    End Interface
End Namespace
