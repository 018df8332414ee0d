''' <summary>
''' File events reach the notifiers as frmMain joins them, and the log window shows them.
''' </summary>
Public Class WatchTests
    Private Const LogWindowOnly As String = "VisibleNotificationType=""LogWindow"" SoundType=""SoundTypeNoSound"" StopScreensaver=""False"""

    Private Shared Function Row(item As ListViewItem) As String
        Return String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(x) x.Text))
    End Function

    <Fact>
    Public Sub AFileCreatedInAWatchedSubfolderIsLoggedAndShownInTheLogWindow()
        Dim program As New Program(LogWindowOnly)
        Dim subfolder = program.Subfolder
        Dim rows = program.LogWindow.lvwNotifications.Items
        ' An empty file: Mono handles a watcher's events in parallel, and a write's Modified can pass
        ' before its Created, which then counts as a repeat.
        File.Create(Path.Combine(subfolder, "a.txt")).Dispose()

        Assert.True(Pump(Function() rows.Cast(Of ListViewItem).Any(Function(x) Row(x) = $"{subfolder}|a.txt||Created")))
        Assert.True(program.LogWindow.Visible)
        Assert.Contains(Path.Combine(subfolder, "a.txt") & " created", program.Close())
    End Sub

    <Fact>
    Public Sub OnlyEnabledKindsThatPassTheFiltersAndAreNoRepeatWithinTheTimeOutAreShown()
        Dim program As New Program(LogWindowOnly, "Created=""False"" EventTimeout=""60"" RegExInclude=""\.txt$"" RegExExclude=""^skip""")
        Dim rows = program.LogWindow.lvwNotifications.Items
        File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
        File.WriteAllText(Path.Combine(program.Watched, "b.log"), "b")
        File.WriteAllText(Path.Combine(program.Watched, "skip.txt"), "c")
        ' The repeat comes after the first is shown, as Mono handles a watcher's events in parallel.
        Pump(Function() rows.Count > 0)
        File.AppendAllText(Path.Combine(program.Watched, "a.txt"), "again")
        Pump(Function() False, 3)

        Assert.Equal({$"{program.Watched}|a.txt||Modified"}, rows.Cast(Of ListViewItem).Select(AddressOf Row))
        Assert.Contains(Path.Combine(program.Watched, "skip.txt") & " created", program.Close())
    End Sub
End Class
