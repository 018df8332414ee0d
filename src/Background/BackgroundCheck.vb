' Runs a background loop that, every ten seconds until Main reports the app is closing, first
' revalidates the active monitors and then tries to reactivate the inactive ones. The constructor
' stores the shared Main, Monitoring and logger and then starts the loop as a task, so the loop
' reads fields that are already set. Each check catches its own errors, so a failure in one check
' stops neither the other check nor the loop. Log messages are dropped when no logger is supplied.
Imports System.Threading
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors

Namespace Background
Public Class BackgroundCheck

    Private ReadOnly _main As Main
    Private ReadOnly _monitoring As Monitoring

    Private ReadOnly _logger As ILogger

    ''' <summary>
    ''' The fields are assigned before StartThread because the loop it starts reads _main and
    ''' _monitoring. A failure here is shown in a message box rather than logged, since the logger
    ''' may not be set yet.
    ''' </summary>
    Public Sub New(ByVal main As Main, ByVal monitoring As Monitoring, ByVal logger As ILogger)
        Try
            _main = main
            _monitoring = monitoring

            _logger = logger

            StartThread()

        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Sub StartThread()
        Try
            Log("Create BackgroundCheck thread...")

            ' Starts the loop
            Task.Factory.StartNew(Sub() MainThread())

            Log("BackgroundCheck thread started")
        Catch ex As Exception
            Log(String.Format("Error creating BackgroundCheck thread {0}", ex.Message))
        End Try
    End Sub

    Private Sub MainThread()
        Try
            Log("BackgroundCheck thread running")

            ' AppClosing is read once per pass, so after closing begins the loop can still sleep
            ' up to ten seconds before it exits.
            While (Not _main.AppClosing)
                Try
                    ' Sleeping before checking means the first check runs ten seconds after the
                    ' loop starts.
                    Thread.Sleep(10000)

                    ' CheckActive runs before CheckInactive, so a monitor deactivated here can be
                    ' retried later in the same pass if Deactivate clears IsActive.
                    CheckActive()
                    CheckInactive()
                Catch ex As Exception
                    Log(String.Format("Error in BackgroundCheck loop: {0}", ex.Message))
                End Try
            End While
        Catch ex As Exception
            Log(String.Format("Error outside of BackgroundCheck loop: {0}", ex.Message))
        End Try
    End Sub

    Private Sub CheckActive()
        Try
            ' For each active monitor check if the folder is still available
            ' Proactively deactivate monitors on quick reconnect (and therefore without success watchers).
            For Each monitor As IMonitor In _monitoring.Monitors.Where(Function(x) x.IsActive)
                ' An exception from any one monitor ends the whole pass through the list, and the
                ' catch below logs it. The remaining monitors then wait until the next cycle.
                If (Not monitor.Validate()) Then
                    Log(String.Format("{0} is not valid. Deactivating...", monitor.GetMonitorInformation()))
                    monitor.Deactivate()
                    Log(String.Format("{0} deactivated!", monitor.GetMonitorInformation()))
                End If
            Next
        Catch ex As Exception
            Log(String.Format("Failed checking active monitors: {0}", ex.Message))
        End Try
    End Sub

    Private Sub CheckInactive()
        Try
            ' For each inactive monitor try to reactivate
            For Each monitor As IMonitor In _monitoring.Monitors.Where(Function(x) Not x.IsActive)
                Log(String.Format("Try to reactivate {0}...", monitor.GetMonitorInformation()))
                ' This runs on every pass, so a folder that stays unavailable produces a
                ' reactivation attempt and a log line every ten seconds.
                monitor.Activate()
            Next
        Catch ex As Exception
            Log(String.Format("Failed checking inactive monitors: {0}", ex.Message))
        End Try
    End Sub

#Region "Logging"
    Private Sub Log(ByVal pText As String)
        Try
            ' Logging errors are swallowed so that logging can never break the loop or a check.
            If (_logger IsNot Nothing) Then _logger.Log(New LogInfo(pText))
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
End Namespace
