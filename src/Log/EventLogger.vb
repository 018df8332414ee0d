' Writes messages to the Windows Application event log under the FolderMonitor source, creating
' that source on first use. Every failure is turned into a False result, so error handlers can
' call it without their own try blocks.
Namespace Log
    Friend Class EventLogger
        Friend Const cEventLogSource As String = "FolderMonitor"
        Friend Const cEventLogName As String = "Application"

        ''' <summary>
        ''' The private constructor keeps the class shared-only.
        ''' </summary>
        Private Sub New()
            'Hide
        End Sub

        Friend Shared Function WriteToEventLog(ByVal text As String) As Boolean
            Return WriteToEventLog(text, EventLogEntryType.Information)
        End Function

        Friend Shared Function WriteToEventLog(ByVal text As String, ByVal eventLogType As EventLogEntryType) As Boolean
            Try
                If CreateEventSource() Then
                    EventLog.WriteEntry(cEventLogSource, text, eventLogType)
                Else
                    Return False
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function CreateEventSource() As Boolean
            Try
                ' SourceExists or CreateEventSource can throw, for example without sufficient
                ' rights, and then nothing is written.
                If Not EventLog.SourceExists(cEventLogSource) Then
                    EventLog.CreateEventSource(cEventLogSource, cEventLogName)
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
