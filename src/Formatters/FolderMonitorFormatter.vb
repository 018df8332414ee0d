' Builds a monitor's display text from its own GetMonitorInformation and appends " (Inactive)"
' when IsActive is false, so X becomes "X (Inactive)".
Imports System.Text
Imports ElraVan.FolderMonitor.Monitors

Namespace Formatters
    Public Class FolderMonitorFormatter

        Public Function GetFolderMonitorInformation(ByVal monitor As IMonitor) As String
            Dim builder As New StringBuilder
            builder.Append(monitor.GetMonitorInformation)
            If Not monitor.IsActive Then
                builder.Append(" (Inactive)")
            End If
            Return builder.ToString
        End Function
    End Class
End Namespace
