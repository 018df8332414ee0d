''' <summary>
''' Contract for a disposable monitor that can be activated, deactivated, validated and described.
''' </summary>
Public Interface IMonitor
    Inherits IDisposable

    Function GetMonitorInformation() As String
    Sub Activate()
    Sub Deactivate()
    Function Validate() As Boolean
    ReadOnly Property IsActive As Boolean
    Property IsRecursive As Boolean

End Interface
