Imports System.Threading
Imports ElraVan.FolderMonitor.Commands
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Persistance

Namespace Notification
    ''' <summary>
    ''' Shows events as a balloon tip on the tray icon while that is the chosen visual notification,
    ''' and opens the folder of the last one shown when the balloon is clicked.
    ''' </summary>
    Public Class BalloonNotification
        Implements IBalloonNotifier

        Private Const CBalloonTimeout As Integer = 5000

        Private ReadOnly _icon As NotifyIcon
        Private ReadOnly _settings As Settings
        Private ReadOnly _logger As ILogger
        ''' <summary>
        ''' The UI thread's context, taken when frmMain builds this; events arrive on watcher threads.
        ''' </summary>
        Private ReadOnly _uiContext As SynchronizationContext = SynchronizationContext.Current
        Private _lastEvent As EventInformation

        Public Sub New(icon As NotifyIcon, settings As Settings, logger As ILogger)
            _icon = icon
            _settings = settings
            _logger = logger
        End Sub

        Public Sub DisplayEvent(eventInformation As EventInformation) Implements INotifier.DisplayEvent
            If _settings.VisibleNotificationType = Settings.VisibleNotificationTypes.cBalloonNotification Then
                _lastEvent = eventInformation
                _uiContext.Post(Sub(state) ShowBalloon(eventInformation), Nothing)
            End If
        End Sub

        Public Sub DisplayLastEvent() Implements IVisualNotifier.DisplayLastEvent
            If _lastEvent IsNot Nothing AndAlso _settings.VisibleNotificationType = Settings.VisibleNotificationTypes.cBalloonNotification Then
                ShowBalloon(_lastEvent)
            End If
        End Sub

        Public Sub OpenLastEventFolder() Implements IBalloonNotifier.OpenLastEventFolder
            Dim openEventFolderCommand As New OpenEventFolderCommand(_lastEvent)
            openEventFolderCommand.Execute()
        End Sub

        Private Sub ShowBalloon(eventInformation As EventInformation)
            Try
                Dim text As String = $"{eventInformation.File} {eventInformation.Action}"
                If Not String.IsNullOrEmpty(eventInformation.File2) Then
                    text &= $" to {eventInformation.File2}"
                End If
                _icon.ShowBalloonTip(CBalloonTimeout, eventInformation.Path, text, ToolTipIcon.Info)
            Catch ex As Exception
                _logger.Log($"{[GetType]().FullName}.{Reflection.MethodBase.GetCurrentMethod().Name}: {ex.Message}")
            End Try
        End Sub
    End Class
End Namespace
