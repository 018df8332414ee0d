''' <summary>
''' Notifier that can also redisplay the most recent event on request.
''' </summary>
Public Interface IVisualNotifier
    Inherits INotifier

    Sub DisplayLastEvent()

End Interface
