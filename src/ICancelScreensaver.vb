''' <summary>
''' Contract for a notifier that can also cancel the screensaver.
''' </summary>
Public Interface ICancelScreensaver
    Inherits INotifier

    Sub CancelScreensaver()

End Interface
