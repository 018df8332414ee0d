''' <summary>
''' The background check deactivates a monitor whose folder is gone and activates it again once
''' the folder is back.
''' </summary>
Public Class BackgroundTests
    <Fact>
    Public Sub AMonitorFollowsItsFolderGoingAndComingBack()
        Dim program As New Program(Quiet)
        Dim monitor = program.Monitors.Single()
        Directory.Move(program.Watched, program.Watched & ".away")
        Assert.True(Pump(Function() Not monitor.IsActive, 15))
        Directory.Move(program.Watched & ".away", program.Watched)
        Assert.True(Pump(Function() monitor.IsActive, 15))
        Dim log = program.Close()
        Assert.Contains($"{program.Watched} is not valid. Deactivating...", log)
        Assert.Contains($"Try to reactivate {program.Watched}...", log)
    End Sub
End Class
