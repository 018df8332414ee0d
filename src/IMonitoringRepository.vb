''' <summary>
''' Contract for loading and saving the whole monitoring configuration at a location.
''' </summary>
Public Interface IMonitoringRepository

    Function GetAll() As Monitoring
    Sub Save(ByVal pMonitoring As Monitoring)
    ReadOnly Property SettingsLocation As String

End Interface
