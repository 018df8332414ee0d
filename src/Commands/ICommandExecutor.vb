Namespace Commands
    ''' <summary>
    ''' One user action, run by Execute.
    ''' </summary>
    Public Interface ICommandExecutor
        Sub Execute()
    End Interface
End Namespace
