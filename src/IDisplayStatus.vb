' Callback contract through which a monitor reports that its active state has changed.
Imports ElraVan.FolderMonitor.Monitors

Public Interface IDisplayStatus
    Sub StatusChanged(pMonitor As IMonitor)
End Interface
