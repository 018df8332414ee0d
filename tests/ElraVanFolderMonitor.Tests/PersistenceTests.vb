Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification
Imports ElraVan.FolderMonitor.Persistance

''' <summary>
''' The watch list in its XML file: the old version's global attributes as the monitors' defaults,
''' save and load, and a file that can't be read.
''' </summary>
Public Class PersistenceTests
    ''' <summary>
    ''' Status changes are not needed by these tests, so this display ignores every call.
    ''' </summary>
    Private Class NoDisplay
        Implements IDisplayStatus

        Public Sub StatusChanged(pMonitor As IMonitor) Implements IDisplayStatus.StatusChanged
        End Sub
    End Class

    ''' <summary>
    ''' Each call builds a fresh repository on the given file and logger, with a new dispatcher and
    ''' the silent display.
    ''' </summary>
    Private Shared Function Repository(file As String, logger As InfoLogger) As MonitoringXMLRepository
        Return New MonitoringXMLRepository(New DispatchNotification, New NoDisplay, logger, file, False)
    End Function

    <Fact>
    Public Sub OldGlobalAttributesAreTheMonitorsDefaultsAndASavedListLoadsTheSame()
        Dim folder = NewFolder()
        Dim file = Path.Combine(folder, "FolderMonitor.xml")
        ' The global Settings element sets sound, Created, EventTimeout, Command and
        ' UseShellExecute for all monitors; the first monitor has none of its own and isn't
        ' recursive, the second has its own Settings.
        IO.File.WriteAllText(file, $"<FolderMonitor><Settings SoundType=""SoundTypeBeep"" Created=""False"" EventTimeout=""7"" Command=""touch"" UseShellExecute=""False"" />" &
                                   $"<Monitors><Monitor Path=""{folder}"" IncludeSubdirectories=""False"" /><Monitor Path=""{folder}""><Settings Created=""True"" EventTimeout=""-1"" Description=""Own"" /></Monitor></Monitors></FolderMonitor>")
        Using logger As New InfoLogger(Path.Combine(folder, "log.txt"))
            Dim monitoring = Repository(file, logger).GetAll()
            Dim monitors = monitoring.Monitors.ToList()
            Assert.Equal(Settings.SoundTypes.cBeep, monitoring.Settings.SoundType)
            ' VisibleNotificationType is absent from the file, so it keeps the log window.
            Assert.Equal(Settings.VisibleNotificationTypes.cLogWindow, monitoring.Settings.VisibleNotificationType)
            Assert.Equal({False, True}, monitors.Select(Function(x) x.IsRecursive))
            Assert.Equal({False, True}, monitors.Select(Function(x) x.MonitorSettings.Created))
            ' The second monitor's EventTimeout of -1 still gives the global 7.
            Assert.Equal({7, 7}, monitors.Select(Function(x) x.MonitorSettings.EventTimeOut))
            Assert.Equal({"touch", "touch"}, monitors.Select(Function(x) x.MonitorSettings.Command))
            Assert.Equal({False, False}, monitors.Select(Function(x) x.MonitorSettings.UseShellExecute))
            Assert.Equal({"", "Own"}, monitors.Select(Function(x) x.Description))

            ' Saving, reloading and saving again must give the same text, so the saved form loads
            ' into an equal list; each Monitoring is disposed before the file is read.
            Repository(file, logger).Save(monitoring)
            monitoring.Dispose()
            Dim saved = IO.File.ReadAllText(file)
            Dim reloaded = Repository(file, logger).GetAll()
            Repository(file, logger).Save(reloaded)
            reloaded.Dispose()
            Assert.Equal(saved, IO.File.ReadAllText(file))
        End Using
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeReadLeavesNoMonitorsAndTheDefaults()
        Dim folder = NewFolder()
        Dim file = Path.Combine(folder, "FolderMonitor.xml")
        Using logger As New InfoLogger(Path.Combine(folder, "log.txt"))
            ' The config file was never written, so GetAll finds nothing to read.
            Dim missing = Repository(file, logger).GetAll()
            Assert.Empty(missing.Monitors)
            Assert.Equal(Settings.SoundTypes.cDefaultSystemSound, missing.Settings.SoundType)

            ' maybe is not a Boolean, so reading the monitor fails; GetAll shows one message box
            ' naming itself and returns an empty list.
            IO.File.WriteAllText(file, $"<FolderMonitor><Monitors><Monitor Path=""{folder}"" IncludeSubdirectories=""maybe"" /></Monitors></FolderMonitor>")
            Dim bad As Monitoring = Nothing
            Dim messages = Answer(Sub() bad = Repository(file, logger).GetAll())
            Assert.Empty(bad.Monitors)
            Assert.Contains("GetAll", messages.Single())
        End Using
    End Sub
End Class
