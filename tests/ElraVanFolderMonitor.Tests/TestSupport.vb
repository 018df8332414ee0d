Imports System.Reflection
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a message pump, answers to the modal dialogs that the program opens, the
''' xdg-open stand-in on PATH with the paths it was asked to open, the sound card stand-in, and Main as
''' StartApp sets it up.
''' </summary>
Friend Module TestSupport
    ' Settings under which an event only reaches the log file and the command.
    Public Const Quiet As String = "VisibleNotificationType=""NoVisibleNotification"" SoundType=""SoundTypeNoSound"" StopScreensaver=""False"""
    Private ReadOnly OpenLog As String = Path.Combine(Path.GetTempPath(), $"xdg-open-{Process.GetCurrentProcess().Id}.log")

    Sub New()
        Dim folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(folder.FullName, "stubs"))
            folder = folder.Parent
        End While
        Environment.SetEnvironmentVariable("PATH", Path.Combine(folder.FullName, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", OpenLog)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Path.Combine(folder.FullName, "stubs", "asound.conf"))
        ' Each program's background check holds a pool thread for up to 10 seconds after it closed.
        ThreadPool.SetMinThreads(64, 64)
    End Sub

    Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fmtest-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>
    ''' Handles this thread's messages until the condition holds or the time is up.
    ''' </summary>
    Function Pump(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While Now < until
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the action; each modal dialog it opens is handed to reply, which may fill it in and
    ''' close it; one left open is closed with Yes. Returns each dialog's message (a message box's
    ''' text, else the title).
    ''' </summary>
    Function Answer(action As Action, Optional reply As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f)).ToList()
                        handled.Add(dialog)
                        Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dialog)
                        seen.Add(If(CStr(text), dialog.Text))
                        ' Queued, so that the timer is free to answer a dialog that the reply opens.
                        dialog.BeginInvoke(Sub()
                                               Try
                                                   reply?.Invoke(dialog)
                                               Catch ex As Exception
                                                   seen.Add(ex.ToString())
                                               End Try
                                               If dialog.DialogResult = DialogResult.None Then dialog.DialogResult = DialogResult.Yes
                                           End Sub)
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Sub ClickColumn(list As ListView, column As Integer)
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New ColumnClickEventArgs(column)})
    End Sub

    Function OpenedPaths() As String()
        Return If(File.Exists(OpenLog), File.ReadAllLines(OpenLog), New String() {})
    End Function

    ''' <summary>
    ''' A Main whose switches are read as StartApp reads them.
    ''' </summary>
    Function NewMain(ParamArray arguments As String()) As Main
        Dim main As New Main
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Main).GetField("_argumentHandler", flags).SetValue(main, New ArgumentHandler(arguments))
        GetType(Main).GetMethod("ProcessCommandLine", flags).Invoke(main, Nothing)
        Return main
    End Function

    Function GetField(Of T)(owner As Object, name As String) As T
        Return CType(owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function
End Module

''' <summary>
''' The program on a config file with one watched folder, built as Main.StartApp builds it.
''' </summary>
Friend Class Program
    Public ReadOnly Folder As String = NewFolder()
    Public ReadOnly Watched As String = Directory.CreateDirectory(Path.Combine(Folder, "watched")).FullName
    Public ReadOnly Subfolder As String = Directory.CreateDirectory(Path.Combine(Watched, "sub")).FullName
    Public ReadOnly ConfigFile As String = Path.Combine(Folder, "FolderMonitor.xml")
    Public ReadOnly Main As Main
    Public ReadOnly Form As frmMain

    Public Sub New(settings As String, Optional monitorSettings As String = "")
        File.WriteAllText(ConfigFile, $"<FolderMonitor><Settings {settings} /><Monitors><Monitor Path=""{Watched}""><Settings {monitorSettings} /></Monitor></Monitors></FolderMonitor>")
        Main = NewMain("/ConfigFile:" & ConfigFile, "/AllowMultipleInstances")
        Form = New frmMain(Main, Path.Combine(Folder, "log.txt"), False)
        GetType(Main).GetField("_frmMain", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, Form)
        Form.Show()
        Form.Hide()
    End Sub

    Public ReadOnly Property Monitors As List(Of IMonitor)
        Get
            Return GetField(Of Monitoring)(Form, "_monitoring").Monitors.ToList()
        End Get
    End Property

    ' Selects the list row of the watched folder, as a click on it does.
    Public Sub SelectWatched()
        Form.lvwMonitors.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = Watched).Selected = True
    End Sub

    Public ReadOnly Property LogWindow As frmDisplayNotification
        Get
            Return GetField(Of frmDisplayNotification)(GetField(Of VisualNotification)(Form, "_visualNotification"), "_form")
        End Get
    End Property

    ''' <summary>
    ''' Closes the program as Exit does, short of ending the process, and returns its log.
    ''' </summary>
    Public Function Close() As String
        Main.AppClosing = True
        Form.Close()
        ' Exit ends the process; here the background check's last pass would activate the monitors
        ' again and report to the closed form, so they leave the list.
        CType(GetField(Of Monitoring)(Form, "_monitoring").Monitors, IList(Of IMonitor)).Clear()
        Return File.ReadAllText(Form.ActiveLogfile)
    End Function
End Class
