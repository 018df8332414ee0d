' Loads and saves the whole monitoring configuration and reports where the settings are stored.
Namespace Persistance
    Public Interface IMonitoringRepository

#Region " Settings "
        Function GetAll() As Monitoring
        Sub Save(monitoring As Monitoring)
        ReadOnly Property SettingsLocation As String
#End Region

    End Interface
End Namespace
