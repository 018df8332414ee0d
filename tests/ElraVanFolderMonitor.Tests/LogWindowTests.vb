''' <summary>
''' The log window's Open, Close and sort, and Display last event.
''' </summary>
Public Class LogWindowTests
    <Fact>
    Public Sub OpenShowsTheEventsFolderCloseClearsAndHidesAndAColumnClickSorts()
        Dim program As New Program("VisibleNotificationType=""LogWindow"" SoundType=""SoundTypeNoSound"" StopScreensaver=""False""")
        Dim window = program.LogWindow
        Dim rows = window.lvwNotifications.Items
        ' One after the other, as Mono handles a watcher's events in parallel: a.txt is the last event.
        File.Create(Path.Combine(program.Watched, "b.txt")).Dispose()
        Assert.True(Pump(Function() rows.Count = 1))
        File.Create(Path.Combine(program.Watched, "a.txt")).Dispose()
        Assert.True(Pump(Function() rows.Count = 2))

        ClickColumn(window.lvwNotifications, 2)
        Assert.Equal({"a.txt", "b.txt"}, rows.Cast(Of ListViewItem).Select(Function(x) x.SubItems(2).Text))
        ClickColumn(window.lvwNotifications, 2)
        Assert.Equal({"b.txt", "a.txt"}, rows.Cast(Of ListViewItem).Select(Function(x) x.SubItems(2).Text))

        rows(0).Selected = True
        window.mnuEventOpen.PerformClick()
        Assert.True(Pump(Function() OpenedPaths().Contains(program.Watched)))

        window.cmdClose.PerformClick()
        Assert.Empty(rows)
        Assert.False(window.Visible)

        program.Form.mnuSysTrayDisplayLastEvent.PerformClick()
        Assert.True(window.Visible)
        Assert.Equal("a.txt", rows.Cast(Of ListViewItem).Single().SubItems(2).Text)

        ' A user's close hides it; the application's exit closes it.
        For Each reason In {CloseReason.UserClosing, CloseReason.ApplicationExitCall}
            Dim closing As New FormClosingEventArgs(reason, False)
            GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window, {closing})
            Assert.Equal(reason = CloseReason.UserClosing, closing.Cancel)
        Next
        program.Close()
    End Sub
End Class
