' Contract for a directory monitor that can be started, stopped and checked for its target's
' existence, and that must be disposed to release its resources.
Imports ElraVan.FolderMonitor.Persistance
Namespace Monitors
    Public Interface IMonitor
        Inherits IDisposable

        Function GetMonitorInformation() As String
        Sub Activate()
        Sub Deactivate()
        Function Validate() As Boolean
        ReadOnly Property IsActive As Boolean
        Property IsRecursive As Boolean
        ReadOnly Property Description As String
        ReadOnly Property MonitorSettings As MonitorSettings
    End Interface

End Namespace
