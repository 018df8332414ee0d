Imports ElraVan.FolderMonitor.Notification

''' <summary>
''' The balloon, the sound, the command and the screensaver.
''' </summary>
Public Class NotifierTests
    ''' <summary>
    ''' The balloon keeps the event it last showed in _lastEvent, so waiting for that field to be
    ''' set shows the event reached it before the click.
    ''' </summary>
    <Fact>
    Public Sub ABalloonEventOpensItsFolderWhenClickedAndLeavesTheLogWindowAlone()
        Dim program As New Program("VisibleNotificationType=""BalloonNotification"" SoundType=""SoundTypeNoSound"" StopScreensaver=""False""")
        Dim balloon = GetField(Of BalloonNotification)(program.Form, "_balloonNotification")
        File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
        Assert.True(Pump(Function() GetField(Of EventInformation)(balloon, "_lastEvent") IsNot Nothing))

        Dim click = GetType(frmMain).GetMethod("iconNotify_BalloonTipClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(program.Form, {program.Form.iconNotify, EventArgs.Empty})
        Assert.True(Pump(Function() OpenedPaths().Contains(program.Watched)))
        ' With the balloon chosen, the log window's list must get no row for the same event.
        Assert.Empty(program.LogWindow.lvwNotifications.Items)
        program.Close()
    End Sub

    ''' <summary>
    ''' A named pipe in place of a wav file, fed a short silent wav by another process (within this one,
    ''' Mono's share checks would refuse the player): Played tells whether a player read it all.
    ''' </summary>
    Private Class WavPipe
        Public ReadOnly Path As String = IO.Path.Combine(NewFolder(), "sound.wav")
        Private ReadOnly _feeder As Process

        Public Sub New()
            Using writer As New BinaryWriter(File.Create(Path & ".data"))
                writer.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
                ' The RIFF size counts everything after this field: 4 bytes of WAVE, 8 for the fmt
                ' chunk's name and size, 16 for its body, 8 for the data chunk's name and size,
                ' and 1600 data bytes, so 36 + 1600.
                writer.Write(36 + 1600)
                writer.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
                ' Five Integers follow the fmt chunk name: its size of 16, then four that make up
                ' the 16 bytes of its body.
                For Each value In {16, &H10001, 8000, 16000, &H100002}
                    writer.Write(value)
                Next
                writer.Write(Text.Encoding.ASCII.GetBytes("data"))
                writer.Write(1600)
                writer.Write(New Byte(1599) {})
            End Using
            ' mkfifo turns the path into a named pipe; cat then blocks on opening it for writing
            ' until a reader opens it.
            Process.Start("mkfifo", Path).WaitForExit()
            _feeder = Process.Start("sh", $"-c ""cat {Path}.data > {Path}""")
        End Sub

        Public Function Played() As Boolean
            ' The feeder exits only once a reader has opened the pipe and cat has written the
            ' data; after five seconds without that it is killed, so no cat stays blocked, and the
            ' sound counts as not played.
            Dim result = _feeder.WaitForExit(5000)
            If Not result Then _feeder.Kill()
            Return result
        End Function
    End Class

    <Fact>
    Public Sub AnEventPlaysTheCustomSoundChosenInOptions()
        Dim sound As New WavPipe
        Dim program As New Program($"VisibleNotificationType=""NoVisibleNotification"" SoundType=""SoundTypeCustomSound"" CustomSound=""{sound.Path}"" StopScreensaver=""False""")
        ' An empty file makes one event only, so the pipe is read once (see WatchTests).
        File.Create(Path.Combine(program.Watched, "a.txt")).Dispose()
        Assert.True(sound.Played())
        program.Close()
    End Sub

    <Fact>
    Public Sub AMissingCustomSoundIsLoggedAndLaterEventsAreStillLogged()
        Dim missing = Path.Combine(NewFolder(), "missing.wav")
        Dim program As New Program($"VisibleNotificationType=""NoVisibleNotification"" SoundType=""SoundTypeCustomSound"" CustomSound=""{missing}"" StopScreensaver=""False""")
        File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
        ' The condition never holds, so each Pump handles messages for the full two seconds,
        ' giving the failed sound and then the next event time to reach the log.
        Pump(Function() False, 2)
        File.WriteAllText(Path.Combine(program.Watched, "b.txt"), "b")
        Pump(Function() False, 2)
        Dim log = program.Close()
        Assert.Contains($"SoundNotification.DisplayEvent: Could not find file ""{missing}""", log)
        ' b.txt in the log shows that the failure on the first event did not stop later ones being
        ' logged.
        Assert.Contains("b.txt", log)
    End Sub

    <Fact>
    Public Sub TheOptionsTestButtonPlaysTheChosenSoundAsksForAFileWhenThereIsNoneAndShowsAMissingOne()
        Dim sound As New WavPipe
        Dim program As New Program("VisibleNotificationType=""LogWindow"" SoundType=""SoundTypeNoSound"" StopScreensaver=""False""")
        ' Answer records the Options dialog by its title, then each message box that cmdTest opens
        ' by its text; the reply leaves those boxes open, so Answer closes them with Yes.
        Dim messages = Answer(Sub() program.Form.mnuSysTrayOptions.PerformClick(),
                              Sub(dialog)
                                  Dim options = TryCast(dialog, Persistance.frmOptions)
                                  If options Is Nothing Then Return
                                  options.TabControl1.SelectedTab = options.TabPage3
                                  options.rbtCustomSound.Checked = True
                                  ' The first test has the custom sound chosen but no file named,
                                  ' which asks for one; the second names a file that doesn't
                                  ' exist, the third the pipe.
                                  options.cmdTest.PerformClick()
                                  options.txtCustomSound.Text = sound.Path & ".missing"
                                  options.cmdTest.PerformClick()
                                  options.txtCustomSound.Text = sound.Path
                                  options.cmdTest.PerformClick()
                                  options.cmdCancel.PerformClick()
                              End Sub)
        Assert.Equal({"Options", "Please select a wav-file", $"ElraVan.FolderMonitor.Persistance.frmOptions.cmdTest_Click: Could not find file ""{sound.Path}.missing"""}, messages)
        Assert.True(sound.Played())
        program.Close()
    End Sub

    <Fact>
    Public Sub AMonitorsCommandRunsWithItsArgumentsAfterItsDelay()
        Dim marker = Path.Combine(NewFolder(), "ran")
        Dim program As New Program(Quiet,
                                   $"Command=""touch"" Argument=""{marker}"" CommandDelay=""2"" UseShellExecute=""False""")
        File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
        ' Within the first second the file must not exist yet, as the command waits two; it must
        ' then appear within five seconds more.
        Assert.False(Pump(Function() File.Exists(marker), 1))
        Assert.True(Pump(Function() File.Exists(marker), 5))
        Assert.Contains($"Executed touch {marker}", program.Close())
    End Sub

    <Fact>
    Public Sub ACommandThatCannotStartIsLogged()
        Dim program As New Program(Quiet,
                                   "Command=""/nowhere/missing-command"" UseShellExecute=""False""")
        File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
        ' Time for the event and the command's pool thread on a loaded machine.
        Pump(Function() False, 3)
        Assert.Contains("Executing /nowhere/missing-command  failed", program.Close())
    End Sub

    <Fact>
    Public Sub AnEventEndsTheScreensaverAndTheLogWindowKeepsItOffOnlyWhileStopScreensaverIsOn()
        For Each stopScreensaver In {True, False}
            Dim program As New Program($"VisibleNotificationType=""LogWindow"" SoundType=""SoundTypeNoSound"" StopScreensaver=""{stopScreensaver}"" StopScreensaverTime=""1""")
            File.WriteAllText(Path.Combine(program.Watched, "a.txt"), "a")
            Pump(Function() False, 3)
            ' Log lines are counted one by one; with StopScreensaverTime at one second the open
            ' log window must cancel the screensaver between 2 and 10 times over the run, and
            ' never when StopScreensaver is off.
            Dim cancelled = program.Close().Split({vbLf}, StringSplitOptions.None).Count(Function(x) x.Contains("Screensaver cancelled"))
            If stopScreensaver Then Assert.InRange(cancelled, 2, 10) Else Assert.Equal(0, cancelled)
        Next
    End Sub
End Class
