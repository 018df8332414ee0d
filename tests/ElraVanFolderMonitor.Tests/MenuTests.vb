Imports ElraVan.Common

''' <summary>
''' The about box, Options, run at logon, the log file and the main window.
''' </summary>
Public Class MenuTests
    <Fact>
    Public Sub AboutListsTheUsageAndTheActiveConfigAndLogFilesUnderTheRunningVersion()
        Dim program As New Program(Quiet)
        Dim text As String = Nothing
        Dim product As String = Nothing
        Answer(Sub() program.Form.mnuSysTrayAbout.PerformClick(),
               Sub(dialog)
                   text = CType(dialog, frmAbout).txtInformation.Text
                   product = CType(dialog, frmAbout).lblProduct.Text
               End Sub)

        ' The label must show the assembly version cut to three parts, such as 1.2.3.
        Assert.Equal($"FolderMonitor V{GetType(frmMain).Assembly.GetName().Version.ToString(3)}", product)
        Assert.StartsWith("ElraVanFolderMonitor [/ConfigFile:", text)
        ' Each usage line is a switch and its description separated by a tab.
        Assert.Contains("/AllowMultipleInstances" & vbTab & "Allow multiple instances", text)
        ' AddText ends every line with CrLf, so the config file line is directly followed by the
        ' log file line.
        Assert.Contains($"Active config file: {program.ConfigFile}{vbCrLf}Active log file: {program.Form.ActiveLogfile}", text)
        program.Close()
    End Sub

    <Fact>
    Public Sub OptionsAreSavedOnOKAndLeftAsTheyWereOnCancel()
        Dim program As New Program(Quiet)
        Dim before = File.ReadAllText(program.ConfigFile)
        ' Cancel runs first and must leave the config file byte for byte as before. Only the later
        ' OK writes the changed options.
        For Each ok In {False, True}
            Answer(Sub() program.Form.mnuSysTrayOptions.PerformClick(),
                   Sub(dialog)
                       Dim options = CType(dialog, Persistance.frmOptions)
                       options.rbtBalloonNotification.Checked = True
                       options.chkStopScreensaver.Checked = True
                       options.txtStopScreensaverTime.Text = "7"
                       options.rbtBeep.Checked = True
                       If ok Then options.cmdOK.PerformClick() Else options.cmdCancel.PerformClick()
                   End Sub)
            If Not ok Then Assert.Equal(before, File.ReadAllText(program.ConfigFile))
        Next
        ' The radio buttons and boxes are saved as attributes in this order, for example Beep as
        ' SoundTypeBeep.
        Assert.Contains("VisibleNotificationType=""BalloonNotification"" SoundType=""SoundTypeBeep"" CustomSound="""" StopScreensaver=""True"" StopScreensaverTime=""7""", File.ReadAllText(program.ConfigFile))
        program.Close()
    End Sub

    <Fact>
    Public Sub RunAtLogonAddsAndRemovesTheRunEntryAfterAYes()
        Const runKey As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
        ' Clears any leftover Run entry so the first click adds one. When there is nothing to
        ' delete, DeleteKeyValue simply returns False.
        RegUtilities.DeleteKeyValue(runKey, "FolderMonitor")
        Dim program As New Program(Quiet)
        Dim item = program.Form.mnuRunAtLogonCurrentUser

        ' Answer returns the messages shown. Here that is the single logon question, and after the
        ' yes the entry holds the quoted assembly path.
        Assert.Equal({"Do you like to run FolderMonitor automatically when you logon?"}, Answer(Sub() item.PerformClick()))
        Assert.True(item.Checked)
        Assert.Equal($"""{GetType(frmMain).Assembly.Location}""", RegUtilities.GetKeyValue(runKey, "FolderMonitor", ""))
        Answer(Sub() item.PerformClick())
        Assert.False(item.Checked)
        ' With the entry removed, GetKeyValue falls back to its default, "gone".
        Assert.Equal("gone", RegUtilities.GetKeyValue(runKey, "FolderMonitor", "gone"))

        ' Removing an entry that is not there fails, and says so.
        item.Checked = True
        ' The item is checked while no entry exists, so the click tries to delete a missing value.
        ' DeleteKeyValue returns False, the error becomes the last message, and the check stays
        ' on.
        Assert.Equal("Unable to modify registry! Try running as administrator!", Answer(Sub() item.PerformClick()).Last())
        Assert.True(item.Checked)
        program.Close()
    End Sub

    <Fact>
    Public Sub OpenLogfileOpensTheActiveLogFile()
        Dim program As New Program(Quiet)
        program.Form.mnuSysTrayOpenLogfile.PerformClick()
        ' The expected path has backslashes turned into slashes, as ShellDoc does before passing a
        ' path to xdg-open.
        Assert.True(Pump(Function() OpenedPaths().Contains(program.Form.ActiveLogfile.Replace("\", "/"))))
        program.Close()
    End Sub

    <Fact>
    Public Sub TheMainWindowOpensFromTheTrayAndHidesWhenClosed()
        Dim program As New Program(Quiet)
        program.Form.mnuSysTrayOpen.PerformClick()
        Assert.True(program.Form.Visible)
        Assert.Equal({program.Watched}, program.Form.lvwMonitors.Items.Cast(Of ListViewItem).Select(Function(x) x.Text))
        program.Form.Close()
        ' Closing the main window only hides it. It becomes invisible but is not disposed.
        Assert.True(Pump(Function() Not program.Form.Visible, 2))
        Assert.False(program.Form.IsDisposed)
        program.Close()
    End Sub
End Class
