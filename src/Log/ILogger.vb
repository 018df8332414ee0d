' Logging contract that accepts either a structured entry or plain text.
Namespace Log
    Public Interface ILogger
        Sub Log(info As LogInfo)
        Sub Log(text As String)
    End Interface
End Namespace
