' Writes the current Monitoring collection to the XML repository at Main.ConfigFile, logging the
' destination first.
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification
Imports ElraVan.FolderMonitor.Persistance

Namespace Commands
    Public Class SaveCommand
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
            ' A new repository is built on each Execute, so the target follows Main.ConfigFile at
            ' the moment of saving. The logged location comes from SettingsLocation, passed
            ' through OptionallyQuotePath with the QuotePathInLog flag.
            Dim monitoringRepository As IMonitoringRepository = New MonitoringXMLRepository(_notifier, _displayStatus, _logger, _main.ConfigFile, _quotePathInLog)
            _logger.Log(String.Format("Saving settings to {0}", LogHelper.OptionallyQuotePath(monitoringRepository.SettingsLocation, _quotePathInLog)))
            ' Exceptions from Save are not caught here.
            monitoringRepository.Save(_monitoring)
        End Sub
    End Class
End Namespace
