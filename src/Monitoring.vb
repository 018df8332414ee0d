' Holds the loaded monitors together with the application settings and manages their lifetime.
' Removing a monitor disposes it before dropping it from the list. Disposing the whole object
' deactivates each monitor rather than disposing it. The list passed in is kept by reference, so
' Add and Remove also change the caller's list.
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Persistance

Public Class Monitoring
	Implements IDisposable

    Private ReadOnly _monitors As IList(Of IMonitor)
	Private ReadOnly _settings As Settings

    Public Sub New(ByVal monitors As IList(Of IMonitor), ByVal settings As Settings)
        _monitors = monitors
		_settings = settings
	End Sub

    Public ReadOnly Property Settings As Settings
		Get
            Return _settings
		End Get
	End Property

    Public Sub Add(ByVal monitor As IMonitor)
		_monitors.Add(monitor)
	End Sub

    Public ReadOnly Property Monitors As IEnumerable(Of IMonitor)
		Get
            Return _monitors
		End Get
	End Property

    Public Sub Remove(ByVal path As String)
        ' Matches on GetMonitorInformation, the same value the repository saves as a monitor's
        ' Path. Only the first match is removed, and returning at once stops the loop from
        ' continuing over a list that was just changed.
        For Each monitor As IMonitor In _monitors													'check the monitors list for monitor with the right description
            If monitor.GetMonitorInformation = path Then                                      'remove the first monitor with the given description
                Remove(monitor)
                Return
            End If
        Next
    End Sub

    Public Sub Remove(ByVal monitor As IMonitor)
        monitor.Dispose()
        _monitors.Remove(monitor)
    End Sub

    Private _disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag turns later calls into no-ops, so monitors are deactivated at most once.
        If Not Me._disposedValue Then
            For Each monitor As IMonitor In _monitors
                monitor.Deactivate()
            Next
        End If
        Me._disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
