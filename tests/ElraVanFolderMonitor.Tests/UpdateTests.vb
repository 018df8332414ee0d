Imports System.Net
Imports ElraVan.Common

''' <summary>
''' The version check against a stand-in update server on 127.0.0.1 (VersionCheckUrl in this
''' project's App.config), and the monthly flag kept in the registry.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    Private Const Key As String = "HKEY_CURRENT_USER\Software\ElraVan\FolderMonitor"
    Private ReadOnly _server As New HttpListener
    Private _latest As String

    Public Sub New()
        _server.Prefixes.Add("http://127.0.0.1:8766/")
        _server.Start()
        Task.Run(Sub()
                     While _server.IsListening
                         Try
                             Dim context = _server.GetContext()
                             Dim body = Text.Encoding.ASCII.GetBytes(_latest)
                             context.Response.OutputStream.Write(body, 0, body.Length)
                             context.Response.Close()
                         Catch ex As ObjectDisposedException
                             ' Closed: under Mono, IsListening stays True after Close.
                             Exit While
                         Catch ex As Exception
                         End Try
                     End While
                 End Sub)
        RegUtilities.DeleteKeyValue(Key, "MonthlyVersionCheck")
        RegUtilities.DeleteKeyValue(Key, "LastVersionCheck")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Close()
    End Sub

    <Fact>
    Public Sub CheckForUpdatesNowSaysWhetherANewerVersionIsOut()
        Dim program As New Program(Quiet)
        Dim running = GetType(frmMain).Assembly.GetName().Version
        _latest = "99.0"
        Assert.Equal({$"Version 99.0 is available; this is version {running}."}, Answer(Sub() program.Form.mnuSysTrayCheckForUpdatesNow.PerformClick()))
        _latest = running.ToString()
        Assert.Equal({$"Version {running} is up to date."}, Answer(Sub() program.Form.mnuSysTrayCheckForUpdatesNow.PerformClick()))
        _latest = "not a version"
        Assert.StartsWith("Unable to read the latest version from http://127.0.0.1:8766/version.txt", Answer(Sub() program.Form.mnuSysTrayCheckForUpdatesNow.PerformClick()).Single())
        program.Close()
    End Sub

    <Fact>
    Public Sub TheMonthlyCheckIsKeptAndSpeaksOfANewerVersionOnceAMonth()
        Dim check As New VersionCheck
        check.SetMonthlyVersionCheck(True)
        _latest = GetType(frmMain).Assembly.GetName().Version.ToString()
        Dim program As New Program(Quiet)
        Assert.True(program.Form.mnuSysTrayCheckForUpdatesEveryMonth.Checked)
        ' The check at start finds this version up to date and says nothing; it is done once it has
        ' kept the date, so that it can't speak in among the checks below.
        Assert.True(Pump(Function() RegUtilities.GetKeyValue(Key, "LastVersionCheck", String.Empty) <> String.Empty))

        _latest = "99.0"
        Assert.Empty(Answer(AddressOf check.ScheduleCheckNewVersion))
        RegUtilities.SetKeyValue(Key, "LastVersionCheck", Today.AddMonths(-1).ToString("yyyy-MM-dd"))
        Assert.Single(Answer(AddressOf check.ScheduleCheckNewVersion))
        Assert.Empty(Answer(AddressOf check.ScheduleCheckNewVersion))

        program.Form.mnuSysTrayCheckForUpdatesEveryMonth.PerformClick()
        Assert.False(check.GetMonthlyVersionCheck(True))
        program.Close()
    End Sub
End Class
