''' <summary>
''' The program run as a user runs it, under Mono on this display, with the tray
''' (trayer) and clicks and keys (xdotool); and the switches as Main reads them.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' The program under test is taken from beside the test assembly.
    ''' </summary>
    Private Shared ReadOnly Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ElraVanFolderMonitor.exe")

    ''' <summary>
    ''' Output is redirected so that XdoTool can read what xdotool prints, such as window ids.
    ''' </summary>
    Private Shared Function Run(file As String, arguments As String) As Process
        Return Process.Start(New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    Private Shared Function XdoTool(arguments As String) As String
        Using tool = Run("xdotool", arguments)
            ' A tool still running after 20 seconds is killed, and whatever it printed is
            ' returned.
            If Not tool.WaitForExit(20000) Then tool.Kill()
            Return tool.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    <Fact>
    Public Sub TheProgramStartsInTheTrayAndExitsFromTheTrayMenu()
        Dim folder = NewFolder()
        Dim watched = Directory.CreateDirectory(Path.Combine(folder, "watched")).FullName
        Dim config = Path.Combine(folder, "FolderMonitor.xml")
        File.WriteAllText(config, $"<FolderMonitor><Monitors><Monitor Path=""{watched}"" /></Monitors></FolderMonitor>")
        ' The program writes its log under the given name with today's date added, so the test
        ' looks for log yyyy-MM-dd.txt.
        Dim log = Path.Combine(folder, $"log {Today:yyyy-MM-dd}.txt")
        Using tray = Run("trayer", "--edge top --align right --widthtype request --height 24"),
              first = Run("mono", $"""{Exe}"" /ConfigFile:{config} /LogFile:{Path.Combine(folder, "log.txt")}")
            Try
                ' The log file is written every 10 seconds.
                Assert.True(Pump(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("Init finished"), 20))
                Assert.Contains($"Loading settings from {config}", File.ReadAllText(log))
                Assert.Contains($"{watched} activated", File.ReadAllText(log))

                ' A right click on the icon opens the tray menu; Up takes its last item, Exit.
                XdoTool($"mousemove --window {XdoTool("search --sync --onlyvisible --name ^panel$").Split()(0)} 13 12 click 3")
                Thread.Sleep(1000)
                XdoTool("key Up Return")
                Assert.True(first.WaitForExit(10000))
                ' Splitting on Exit application gives two parts only if the text occurs once; the
                ' deactivation must come after it.
                Dim exitLines = File.ReadAllText(log).Split({"Exit application"}, StringSplitOptions.None)
                Assert.Equal(2, exitLines.Length)
                Assert.Contains($"{watched} deactivated", exitLines(1))
            Finally
                ' Both processes are killed on failure, so no program or tray is left on the
                ' display.
                If Not first.HasExited Then first.Kill()
                tray.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HelpShowsTheAboutBoxAndEnds()
        Dim folder = NewFolder()
        Using help = Run("mono", $"""{Exe}"" /? /ConfigFile:{Path.Combine(folder, "FolderMonitor.xml")} /LogFile:{Path.Combine(folder, "log.txt")}")
            Try
                ' Return takes its OK button.
                XdoTool($"windowfocus {XdoTool("search --sync --onlyvisible --name ""^About FolderMonitor$""")}")
                Thread.Sleep(500)
                XdoTool("key Return")
                Assert.True(help.WaitForExit(10000))
            Finally
                If Not help.HasExited Then help.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SwitchesCompareWithoutCaseKeepADriveLettersColonAndWarnWhenEmpty()
        ' The lower-case switch still matches, and the value keeps the colon after C.
        Assert.Equal("C:\Config1.xml", NewMain("/configfile:C:\Config1.xml", "/AllowMultipleInstances").ConfigFile)

        Dim main As Main = Nothing
        Dim warnings = Answer(Sub() main = NewMain("/ConfigFile:", "/LogFile:", "/ALLOWMULTIPLEINSTANCES"))
        Assert.Equal({"Please specify a config file!", "Please specify a log file!"}, warnings)
        ' With both values empty, the config file falls back to FolderMonitor.xml under the local
        ' application data folder.
        Assert.Equal(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElraVan", "FolderMonitor", "FolderMonitor.xml"), main.ConfigFile)
    End Sub
End Class
