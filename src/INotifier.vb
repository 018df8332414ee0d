''' <summary>
''' Contract for anything that receives event information to display it.
''' </summary>
Public Interface INotifier

    Sub DispayEvent(ByVal p_EventInformation As EventInformation)

End Interface
