' Asks the user to pick a folder, adds a monitor for it through AddMonitorCommand, and then runs
' SaveCommand. Both commands receive the same shared Main, Monitoring, notifier, status display,
' logger and quotePathInLog flag that this command was built with.
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Notification

Namespace Commands
Public Class AddFolderCommand
    Implements ICommandExecutor

#Region "Class Properties"
    Private ReadOnly _main As Main
    Private ReadOnly _monitoring As Monitoring
    Private ReadOnly _notifier As INotifier
    Private ReadOnly _displayStatus As IDisplayStatus
    Private ReadOnly _logger As ILogger
    Private ReadOnly _quotePathInLog As Boolean
#End Region

#Region "Class Methods"
    Public Sub New(ByVal main As Main, ByVal monitoring As Monitoring, ByVal notifier As INotifier, ByVal displayStatus As IDisplayStatus, ByVal logger As ILogger, ByVal quotePathInLog As Boolean)
        _main = main
        _monitoring = monitoring
        _notifier = notifier
        _displayStatus = displayStatus
        _logger = logger
        _quotePathInLog = quotePathInLog
    End Sub

    Public Sub Execute() Implements ICommandExecutor.Execute
        Dim folderDlg As New FolderBrowserDialog()

        ' Cancelling or closing the dialog skips both the add and the save.
        If (folderDlg.ShowDialog() = DialogResult.OK) Then

            Dim path As String = folderDlg.SelectedPath

            Dim command As New AddMonitorCommand(path, True, _monitoring, _notifier, _displayStatus, _logger, _quotePathInLog)
            command.Execute()

            ' The save always runs after the add, because AddMonitorCommand.Execute returns no
            ' result that could be checked.
            Dim saveCommand As New SaveCommand(_main, _monitoring, _notifier, _displayStatus, _logger, _quotePathInLog)
            saveCommand.Execute()
        End If
    End Sub
#End Region
End Class
End Namespace
