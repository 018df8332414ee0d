Imports System.Threading
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Persistance

Namespace Notification
    ''' <summary>
    ''' The settings hold nothing for mail, so no mail is sent. This notifier keeps the screensaver
    ''' off: while StopScreensaver is on, each event and each call of CancelScreensaver moves the mouse
    ''' pointer one pixel and back, which ends a running screensaver.
    ''' </summary>
    Public Class EmailNotification
        Implements ICancelScreensaver

        Private ReadOnly _settings As Settings
        Private ReadOnly _logger As ILogger
        ''' <summary>
        ''' The UI thread's context, taken when frmMain builds this; events arrive on watcher threads.
        ''' </summary>
        Private ReadOnly _uiContext As SynchronizationContext = SynchronizationContext.Current

        Public Sub New(settings As Settings, logger As ILogger)
            _settings = settings
            _logger = logger
        End Sub

        Public Sub DisplayEvent(eventInformation As EventInformation) Implements INotifier.DisplayEvent
            _uiContext.Post(Sub(state) CancelScreensaver(), Nothing)
        End Sub

        Public Sub CancelScreensaver() Implements ICancelScreensaver.CancelScreensaver
            If Not _settings.StopScreensaver Then Return
            Try
                Dim position As Point = Cursor.Position
                Cursor.Position = New Point(position.X + 1, position.Y)
                Cursor.Position = position
                _logger.Log("Screensaver cancelled")
            Catch ex As Exception
                _logger.Log($"{[GetType]().FullName}.{Reflection.MethodBase.GetCurrentMethod().Name}: {ex.Message}")
            End Try
        End Sub
    End Class
End Namespace
