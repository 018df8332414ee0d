Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Persistance

Namespace Notification
    ''' <summary>
    ''' Shows events in the log window while it is the chosen visual notification. The window is made
    ''' here, on the UI thread, with its handle, so that its Invoke can take events from the watcher
    ''' threads.
    ''' </summary>
    Public Class VisualNotification
        Implements IVisualNotifier

        Private ReadOnly _settings As Settings
        Private ReadOnly _form As frmDisplayNotification

        Public Sub New(settings As Settings, logger As ILogger, cancelScreensaver As ICancelScreensaver)
            _settings = settings
            _form = New frmDisplayNotification(settings, logger, cancelScreensaver)
            ' Reading Handle creates the window handle, which Invoke needs.
            Dim handle As IntPtr = _form.Handle
        End Sub

        ''' <summary>
        ''' The setting is read at each event, so a change in Options applies at once.
        ''' </summary>
        Public Sub DisplayEvent(eventInformation As EventInformation) Implements INotifier.DisplayEvent
            If _settings.VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow Then
                _form.DisplayEvent(eventInformation)
            End If
        End Sub

        Public Sub DisplayLastEvent() Implements IVisualNotifier.DisplayLastEvent
            If _settings.VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow Then
                _form.DisplayLastEvent()
            End If
        End Sub
    End Class
End Namespace
