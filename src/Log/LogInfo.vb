' Immutable holder for a log entry's text, set once and passed to ILogger.Log.
Namespace Log
    Public Class LogInfo
        Private ReadOnly _text As String

        Public Sub New(ByVal text As String)
            _text = text
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return _text
            End Get
        End Property
    End Class
End Namespace
