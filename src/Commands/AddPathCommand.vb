' Asks the user for a path, adds a monitor for it through AddMonitorCommand with subdirectories
' included, and then persists the whole Monitoring collection through SaveCommand. The injected
' services are passed unchanged to both commands.
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification

Namespace Commands
    Public Class AddPathCommand
        Implements ICommandExecutor

        Private ReadOnly _main As Main
        Private ReadOnly _monitoring As Monitoring
        Private ReadOnly _notifier As INotifier
        Private ReadOnly _displayStatus As IDisplayStatus
        Private ReadOnly _logger As ILogger
        Private ReadOnly _quotePathInLog As Boolean

        Public Sub New(ByVal main As Main, ByVal monitoring As Monitoring, ByVal notifier As INotifier, ByVal displayStatus As IDisplayStatus, ByVal logger As ILogger, ByVal quotePathInLog As Boolean)
            _main = main
            _monitoring = monitoring
            _notifier = notifier
            _displayStatus = displayStatus
            _logger = logger
            _quotePathInLog = quotePathInLog
        End Sub

        Public Sub Execute() Implements ICommandExecutor.Execute
            Dim path As String = InputBox("Enter a path to monitor", "Enter path")
            ' A cancelled or blank InputBox gives empty text and does nothing. Any other text
            ' leads to a save, even when AddMonitorCommand rejects it as not an existing
            ' directory.
            If Not String.IsNullOrWhiteSpace(path) Then
                Dim addMonitorCommand As New AddMonitorCommand(path, True, _monitoring, _notifier, _displayStatus, _logger, _quotePathInLog)
                addMonitorCommand.Execute()

                Dim saveCommand As New SaveCommand(_main, _monitoring, _notifier, _displayStatus, _logger, _quotePathInLog)
                saveCommand.Execute()
            End If
        End Sub
    End Class
End Namespace
