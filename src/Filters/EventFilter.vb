' Decides whether a file system event should be reported, by testing its two full paths and their
' ExtractFilename results against the exclude and include regular expressions in the shared
' MonitorSettings.
Imports System.Text.RegularExpressions
Imports ElraVan.Common
Imports ElraVan.FolderMonitor.Persistance

Namespace Filters
    Public Class EventFilter
        Private ReadOnly _monitorSettings As MonitorSettings

        Public Sub New(ByVal monitorSettings As MonitorSettings)
            _monitorSettings = monitorSettings
        End Sub

        Public Function IsMatch(ByVal fullPath1 As String, ByVal fullPath2 As String) As Boolean
            Dim path1 As String = StringUtilities.ExtractFilename(fullPath1)
            Dim path2 As String = StringUtilities.ExtractFilename(fullPath2)


            ' Exclude is checked first, so it wins. With RegExExclude set to \.tmp$, an event from
            ' C:\a\x.tmp to C:\a\x.txt is rejected because fullPath1 matches, even though the new
            ' path does not.
            If Not String.IsNullOrWhiteSpace(_monitorSettings.RegExExclude) Then
                Dim regex = New Regex(_monitorSettings.RegExExclude)
                Dim matches = regex.IsMatch(fullPath1) OrElse
                              regex.IsMatch(fullPath2) OrElse
                              regex.IsMatch(path1) OrElse
                              regex.IsMatch(path2)
                If matches Then Return False
            End If

            ' An empty include pattern lets every non-excluded event through. Patterns are
            ' compiled on each call, so settings changes apply at once; an invalid pattern makes
            ' the Regex constructor throw to the caller.
            If Not String.IsNullOrWhiteSpace(_monitorSettings.RegExInclude) Then
                Dim regex = New Regex(_monitorSettings.RegExInclude)
                Dim matches = regex.IsMatch(fullPath1) OrElse
                              regex.IsMatch(fullPath2) OrElse
                              regex.IsMatch(path1) OrElse
                              regex.IsMatch(path2)
                If Not matches Then Return False
            End If

            Return True
        End Function
    End Class
End Namespace
