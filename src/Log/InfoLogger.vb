' Implements ILogger by passing each entry's text to a Common Logger. By default that Logger is
' set up with the temp directory, a FolderMonitor name and a txt extension; otherwise it uses the
' given file. A failed write is reported to the Windows event log through EventLogger instead of
' being thrown to the caller.
Imports System.IO
Imports ElraVan.Common

Namespace Log
    Public Class InfoLogger
        Implements ILogger, IDisposable

        Private ReadOnly _logger As Logger

        Public Sub New()
            _logger = New Logger(Path.GetTempPath, "FolderMonitor", "txt", True, True, False)
        End Sub

        Public Sub New(ByVal logFile As String)
            _logger = New Logger(logFile, True, True, False)
        End Sub

        Public ReadOnly Property ActiveLogfile As String
            Get
                Return _logger.ActiveLogfile
            End Get
        End Property

        Public Sub Log(ByVal info As LogInfo) Implements ILogger.Log
            Try
                _logger.AddEntry(info.Text)
            Catch ex As Exception
                EventLogger.WriteToEventLog($"{[GetType]().FullName}.{Reflection.MethodBase.GetCurrentMethod().Name}: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Wrapping the text in a LogInfo makes both overloads share the same error handling.
        ''' </summary>
        Public Sub Log(ByVal text As String) Implements ILogger.Log
            Log(New LogInfo(text))
        End Sub


        Public Sub Dispose() Implements IDisposable.Dispose
            If _logger IsNot Nothing Then
                _logger.Dispose()
            End If
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
