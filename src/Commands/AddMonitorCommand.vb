' Creates a folder monitor for one path and adds it to the shared Monitoring collection, after
' first checking that the directory exists. Each new monitor gets its own fresh MonitorSettings.
' That same instance is handed to both its EventFilter and the FolderMonitor, so later changes to
' those settings also reach the filter. Nothing is saved here; callers such as AddPathCommand save
' afterwards.
Imports System.IO
Imports ElraVan.FolderMonitor.Filters
Imports ElraVan.FolderMonitor.Notification
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Persistance

Namespace Commands
    Public Class AddMonitorCommand
        Implements ICommandExecutor

        Private ReadOnly _path As String
        Private ReadOnly _includeSubdirectories As Boolean
        Private ReadOnly _monitoring As Monitoring
        Private ReadOnly _notifier As INotifier
        Private ReadOnly _displayStatus As IDisplayStatus
        Private ReadOnly _logger As ILogger
        Private ReadOnly _quotePathInLog As Boolean

        Public Sub New(ByVal path As String, ByVal includeSubdirectories As Boolean, ByVal monitoring As Monitoring, ByVal notifier As INotifier, ByVal displayStatus As IDisplayStatus, ByVal logger As ILogger, ByVal quotePathInLog As Boolean)
            _path = path
            _includeSubdirectories = includeSubdirectories
            _monitoring = monitoring
            _notifier = notifier
            _displayStatus = displayStatus
            _logger = logger
            _quotePathInLog = quotePathInLog
        End Sub

        Public Sub Execute() Implements ICommandExecutor.Execute
            Dim directoryInfo As New DirectoryInfo(_path)
            ' A missing path, or one naming a file rather than a directory, only shows a message
            ' and returns, leaving the collection unchanged.
            If Not directoryInfo.Exists Then
                MessageBox.Show("Please select a valid path!")
                Return
            End If

            Dim monitorSettings As New MonitorSettings
            Dim eventFilter As New EventFilter(monitorSettings)
            Dim folderMonitor As New Monitors.FolderMonitor(_notifier, _displayStatus, _logger, _path, _includeSubdirectories, monitorSettings, eventFilter, _quotePathInLog)
            _monitoring.Add(folderMonitor)
        End Sub
    End Class
End Namespace
