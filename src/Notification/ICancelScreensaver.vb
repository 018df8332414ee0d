' Notifier that can also cancel a running screensaver.
Namespace Notification
    Public Interface ICancelScreensaver
        Inherits INotifier

        Sub CancelScreensaver()

    End Interface
End Namespace
