' Opens the path of one recorded event through ProcessUtilities.ShellDoc and ignores a missing
' event. Any failure is shown in a message box tagged with this type and method name instead of
' propagating.
Imports System.Reflection
Imports ElraVan.Common
Imports ElraVan.FolderMonitor.Notification

Namespace Commands
    Public Class OpenEventFolderCommand
        Implements ICommandExecutor

        Private ReadOnly eventInformation As EventInformation

        Public Sub New(pEventInformation As EventInformation)
            Me.eventInformation = pEventInformation
        End Sub

        Public Sub Execute() Implements ICommandExecutor.Execute
            Try
                If Me.eventInformation Is Nothing Then Return

                ProcessUtilities.ShellDoc(Me.eventInformation.Path)
            Catch ex As Exception
                MessageBox.Show($"{[GetType]().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
            End Try
        End Sub
    End Class
End Namespace
