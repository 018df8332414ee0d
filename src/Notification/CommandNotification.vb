Imports System.Threading
Imports ElraVan.FolderMonitor.Log

Namespace Notification
    ''' <summary>
    ''' Runs the monitor's command with its arguments, Delay seconds after the event, on a pool
    ''' thread so that the watcher is not held up.
    ''' </summary>
    Public Class CommandNotification
        Implements INotifier

        Private ReadOnly _logger As ILogger

        Public Sub New(logger As ILogger)
            _logger = logger
        End Sub

        Public Sub DisplayEvent(eventInformation As EventInformation) Implements INotifier.DisplayEvent
            Dim settings = eventInformation.MonitorSettings
            If String.IsNullOrEmpty(settings.Command) Then Return

            Task.Run(Sub()
                         Try
                             Thread.Sleep(settings.Delay * 1000)
                             Process.Start(New ProcessStartInfo(settings.Command, settings.Argument) With {.UseShellExecute = settings.UseShellExecute})
                             _logger.Log($"Executed {settings.Command} {settings.Argument}")
                         Catch ex As Exception
                             _logger.Log($"Executing {settings.Command} {settings.Argument} failed: {ex.Message}")
                         End Try
                     End Sub)
        End Sub
    End Class
End Namespace
