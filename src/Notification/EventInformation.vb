Imports ElraVan.FolderMonitor.Persistance

Namespace Notification
    ''' <summary>
    ''' One file event as FolderMonitor hands it to the notifiers. File2 is the new name of a renamed
    ''' file, else empty.
    ''' </summary>
    Public Class EventInformation
        Public Sub New(path As String, file As String, file2 As String, action As String, monitorSettings As MonitorSettings, timeStamp As DateTime)
            Me.Path = path
            Me.File = file
            Me.File2 = file2
            Me.Action = action
            Me.MonitorSettings = monitorSettings
            Me.TimeStamp = timeStamp
        End Sub

        Public ReadOnly Property Path As String
        Public ReadOnly Property File As String
        Public ReadOnly Property File2 As String
        Public ReadOnly Property Action As String
        Public ReadOnly Property MonitorSettings As MonitorSettings
        Public ReadOnly Property TimeStamp As DateTime
    End Class
End Namespace
