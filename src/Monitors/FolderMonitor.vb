' Watches one directory with a FileSystemWatcher, logs every created, modified, deleted and
' renamed item, and forwards selected events to a notifier. Each watcher event is logged first and
' reaches DisplayEvent only when the matching MonitorSettings flag is set. DisplayEvent then
' applies the event filter and drops repeats for the same file within the settings' timeout,
' remembered through _lastEvent. Activate and Deactivate create and tear down the watcher, keep
' _isActive in step and report every state change to the display-status object, even when they
' fail. A watcher error deactivates the monitor, and changing IsRecursive on an active monitor
' restarts it.
Imports ElraVan.FolderMonitor.Notification
Imports ElraVan.FolderMonitor.Persistance

Namespace Monitors
    Public Class FolderMonitor
        Implements IMonitor

        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below bind to whichever watcher is currently
        ''' assigned; replacing or clearing it moves the handlers with it.
        ''' </summary>
        Private WithEvents Watcher As System.IO.FileSystemWatcher
        Private ReadOnly _notifier As INotifier
        Private ReadOnly _monitorSettings As MonitorSettings
        Private ReadOnly _eventFilter As Filters.EventFilter
        Private ReadOnly _path As String
        ''' <summary>
        ''' Not ReadOnly because the IsRecursive setter can change it after construction.
        ''' </summary>
        Private _includeSubdirectories As Boolean
        ''' <summary>
        ''' Set by Activate and Deactivate and reported through IsActive.
        ''' </summary>
        Private _isActive As Boolean = False
        Private ReadOnly _displayStatus As IDisplayStatus
        Private ReadOnly _logger As Log.ILogger
        Private ReadOnly _quotePathInLog As Boolean

        ''' <summary>
        ''' Stores the collaborators and immediately tries to start watching; if the directory is
        ''' missing at this moment, the monitor stays inactive and no status change is reported.
        ''' </summary>
        Public Sub New(notifier As INotifier, displayStatus As IDisplayStatus,
                       logger As Log.ILogger, path As String,
                       includeSubdirectories As Boolean, monitorSettings As MonitorSettings,
                       eventFilter As Filters.EventFilter, quotePathInLog As Boolean)
            _notifier = notifier
            _displayStatus = displayStatus
            _logger = logger
            _path = path
            _includeSubdirectories = includeSubdirectories
            _monitorSettings = monitorSettings
            _eventFilter = eventFilter
            _quotePathInLog = quotePathInLog
            Init()
        End Sub

        Private Sub Init()
            If New System.IO.DirectoryInfo(_path).Exists Then
                Me.Activate()
            End If
        End Sub

        Private Sub Watcher_Changed(sender As Object, e As System.IO.FileSystemEventArgs) Handles Watcher.Changed
            ' The event is logged before the settings check, so the log records changes even for
            ' kinds the user chose not to be notified about.
            Me.Log($"{LogHelper.OptionallyQuotePath(e.FullPath, _quotePathInLog)} modified")
            If _monitorSettings.Changed Then
                DisplayEvent(e.FullPath, CModified)
            End If
        End Sub

        Private Sub Watcher_Created(sender As Object, e As System.IO.FileSystemEventArgs) Handles Watcher.Created
            Me.Log($"{LogHelper.OptionallyQuotePath(e.FullPath, _quotePathInLog)} created")
            If _monitorSettings.Created Then
                DisplayEvent(e.FullPath, CCreated)
            End If
        End Sub

        Private Sub Watcher_Deleted(sender As Object, e As System.IO.FileSystemEventArgs) Handles Watcher.Deleted
            Me.Log($"{LogHelper.OptionallyQuotePath(e.FullPath, _quotePathInLog)} deleted")
            If _monitorSettings.Deleted Then
                DisplayEvent(e.FullPath, CDeleted)
            End If
        End Sub

        Private Sub Watcher_Error(sender As Object, e As System.IO.ErrorEventArgs) Handles Watcher.Error
            ' An error stops the watcher instead of retrying; the monitor stays inactive until
            ' Activate is called again.
            Me.Log($"Error for {GetMonitorInformation()}: {e.GetException().Message()}")
            Me.Deactivate()
        End Sub

        Private Sub Watcher_Renamed(sender As Object, e As System.IO.RenamedEventArgs) Handles Watcher.Renamed
            Me.Log($"{LogHelper.OptionallyQuotePath(e.OldFullPath, _quotePathInLog)} renamed to {LogHelper.OptionallyQuotePath(e.FullPath, _quotePathInLog)}")
            If _monitorSettings.Renamed Then
                ' Renames pass both the old and the new path, so the filter and EventInformation
                ' see the new name as the second path.
                DisplayEvent(e.OldFullPath, e.FullPath, CRenamed)
            End If
        End Sub


        ''' <summary>
        ''' Non-rename events have no second path, so String.Empty is passed in its place.
        ''' </summary>
        Private Sub DisplayEvent(fullPath As String, action As String)
            DisplayEvent(fullPath, String.Empty, action)
        End Sub

        Private Sub DisplayEvent(fullPath1 As String, fullPath2 As String, action As String)
            ' Events rejected by the filter are neither shown nor recorded as the last event.
            If _eventFilter.IsMatch(fullPath1, fullPath2) Then
                Dim path As String = Common.StringUtilities.ExtractPath(fullPath1)
                Dim filename As String = Common.StringUtilities.ExtractFilename(fullPath1)
                Dim newFilename As String = Common.StringUtilities.ExtractFilename(fullPath2)
                Dim eventInformation As New EventInformation(path, filename, newFilename, action, _monitorSettings, Now)

                ' Repeat suppression: an event for the same File as the last shown event that
                ' arrives fewer than EventTimeOut seconds after it is dropped. With EventTimeOut
                ' 2, a shown event at 0 s and another for the same file at 1.5 s drops the second.
                ' Because _lastEvent is not updated on a drop, a third event at 2.5 s is shown,
                ' since the window counts from the last shown event. An event for a different file
                ' is always shown and replaces _lastEvent.
                If Not _lastEvent Is Nothing AndAlso
                    Not _lastEvent Is eventInformation AndAlso
                    eventInformation.File = _lastEvent.File AndAlso
                    (eventInformation.TimeStamp.Subtract(_lastEvent.TimeStamp).TotalSeconds < _monitorSettings.EventTimeOut) Then

                Else
                    _lastEvent = eventInformation
                    _notifier.DisplayEvent(eventInformation)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the watcher from scratch; an active monitor is deactivated first, so a repeated
        ''' call replaces the watcher rather than adding a second one.
        ''' </summary>
        Public Sub Activate() Implements IMonitor.Activate
            If Me.IsActive() Then
                Me.Deactivate()
            End If
            ' Any failure here, such as denied access, is ignored and left for the watcher setup
            ' below to report.
            Try
                Dim dir As New System.IO.DirectoryInfo(_path)
                dir.Refresh()
            Catch ex As Exception
                ' access denied
            End Try
            Try
                ' Setting EnableRaisingEvents starts watching; an invalid or missing path throws
                ' here, which lands in the Catch and leaves the monitor inactive with the reason
                ' logged.
                Watcher = New System.IO.FileSystemWatcher() With {
                    .Path = _path,
                    .IncludeSubdirectories = _includeSubdirectories,
                    .EnableRaisingEvents = True
                }
                _isActive = True
                Me.Log($"{LogHelper.OptionallyQuotePath(_path, _quotePathInLog)} activated")
            Catch ex As Exception
                _isActive = False
                Me.Log($"Activation failed for {LogHelper.OptionallyQuotePath(_path, _quotePathInLog)}: {ex.Message}")
            Finally
                ' Runs on success and failure alike, so the display always reflects the outcome.
                _displayStatus.StatusChanged(Me)
            End Try
        End Sub

        ''' <summary>
        ''' _isActive is cleared first so the monitor reads as inactive even if disposing the
        ''' watcher throws. The watcher is disabled before disposal so it raises no further events,
        ''' and the status is reported in every case.
        ''' </summary>
        Public Sub Deactivate() Implements IMonitor.Deactivate
            Try
                _isActive = False
                If Not Watcher Is Nothing Then
                    Watcher.EnableRaisingEvents = False
                    Watcher.Dispose()
                    Watcher = Nothing
                End If
                Me.Log($"{LogHelper.OptionallyQuotePath(_path, _quotePathInLog)} deactivated")
            Catch ex As Exception
                Me.Log($"Deactivation failed for {LogHelper.OptionallyQuotePath(_path, _quotePathInLog)}: {ex.Message}")
            Finally
                _displayStatus.StatusChanged(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Checks, without changing any state, whether the directory exists right now; any
        ''' exception, such as one from a malformed path, counts as invalid.
        ''' </summary>
        Public Function Validate() As Boolean Implements IMonitor.Validate
            Try
                Dim dirInfo As New System.IO.DirectoryInfo(_path)
                dirInfo.Refresh()
                If dirInfo.Exists Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The watched path, which is also used as the identifying text in error log entries.
        ''' </summary>
        Public Function GetMonitorInformation() As String Implements IMonitor.GetMonitorInformation
            Return _path
        End Function

        Public ReadOnly Property IsActive As Boolean Implements IMonitor.IsActive
            Get
                Return _isActive
            End Get
        End Property
        Public Property IsRecursive As Boolean Implements IMonitor.IsRecursive
            Get
                Return _includeSubdirectories
            End Get
            Set(value As Boolean)
                _includeSubdirectories = value
                If _isActive Then
                    Me.Deactivate()
                    Me.Activate()
                End If
            End Set
        End Property
        Public ReadOnly Property Description As String Implements IMonitor.Description
            Get
                Return _monitorSettings.Description
            End Get
        End Property

        ''' <summary>
        ''' Action names handed to EventInformation for each kind of change.
        ''' </summary>
        Public Const CModified As String = "modified"
        Public Const CCreated As String = "created"
        Public Const CDeleted As String = "deleted"
        Public Const CRenamed As String = "renamed"

#Region " IDisposable Support "
        Private _disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Deactivates on the first call only; later calls change nothing.
            If Not _disposedValue Then
                Me.Deactivate()
            End If
            _disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
        ''' <summary>
        ''' Write to log.
        ''' </summary>
        ''' <param name="text">Text to write.</param>
        Private Sub Log(text As String)
            ' Logging failures are swallowed so that a broken logger cannot interrupt watcher
            ' event handling, activation or deactivation.
            Try
                _logger.Log(New Log.LogInfo(text))
            Catch ex As Exception
                ' Do nothing if log failed
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' The last event actually passed to the notifier; DisplayEvent compares each new event
        ''' against it to drop repeats.
        ''' </summary>
        Private _lastEvent As EventInformation

        Public ReadOnly Property MonitorSettings As MonitorSettings Implements IMonitor.MonitorSettings
            Get
                Return _monitorSettings
            End Get
        End Property

    End Class

End Namespace
