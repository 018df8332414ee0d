' Application entry point. It reads the command line, creates the hidden main form, installs
' global exception handlers, and then runs a formless message loop until ExitApp. Parsing must
' come before the form is built, because the form receives the log file and quoting flag it
' produces, while commands read the config path later through ConfigFile.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports ElraVan.Common
Imports ElraVan.FolderMonitor.Log

Public Class Main

    Public Const cAllowMultipleInstances As String = "AllowMultipleInstances"
    Public Const cConfigFile As String = "ConfigFile"
    Public Const cLogFile As String = "LogFile"
    Public Const cQuotePathInLog As String = "QuotePathInLog"

    Private _frmMain As frmMain
    Private _argumentHandler As ArgumentHandler
    Private _appClosing As Boolean = False
    Private _configFile As String = String.Empty
    Private _specifiedLogFile As String = String.Empty
    Private _quotePathInLog As Boolean = False


    Friend Property AppClosing As Boolean
        Get
            Return _appClosing
        End Get
        Set(ByVal pValue As Boolean)
            _appClosing = pValue
        End Set
    End Property

    Friend ReadOnly Property ArgumentHandler As ArgumentHandler
        Get
            Return _argumentHandler
        End Get
    End Property

    Friend ReadOnly Property ConfigFile As String
        Get
            Return _configFile
        End Get
    End Property

    ''' <summary>
    ''' Visual styles must be enabled before any form is created, and STAThread is required for
    ''' Windows Forms and its dialogs.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()

        Dim mainApp As New Main
        mainApp.StartApp()
    End Sub

    Private Sub StartApp()
        _argumentHandler = New ArgumentHandler
        ProcessCommandLine()

        _frmMain = New frmMain(Me, _specifiedLogFile, _quotePathInLog)
        _frmMain.Show()
        _frmMain.Hide()

        ' Handlers are installed only after the form is built, so exceptions during command-line
        ' processing or form construction do not reach OnException.
        SetUpExceptionHandling()

        ' Without a form argument, the message loop keeps running until Application.Exit is
        ' called, as ExitApp does.
        Application.Run()
    End Sub

    ''' <summary>
    ''' End follows Application.Exit so the process stops at once, even if other threads would keep
    ''' it alive.
    ''' </summary>
    Public Sub ExitApp()
        Application.Exit()
        End
    End Sub

    ''' <summary>
    ''' The order matters. Help is shown after config and log values are read so it can list
    ''' them, and the single-instance check comes last. Any exception is shown, leaving later
    ''' values at their defaults.
    ''' </summary>
    Private Sub ProcessCommandLine()
        Try
            If _argumentHandler.Contains(cConfigFile) Then
                _configFile = _argumentHandler.GetArgumentValue(cConfigFile)
                ' An empty value only warns. For example, /ConfigFile with nothing after it shows
                ' the message and then falls through to the default below.
                If String.IsNullOrEmpty(_configFile) Then MsgBox("Please specify a config file!")
            End If

            If String.IsNullOrEmpty(_configFile) Then
                ' The default is FolderMonitor.xml under
                ' LocalApplicationData\ElraVan\FolderMonitor, and that directory is created
                ' if it is missing.
                Dim directory As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElraVan", "FolderMonitor")

                Dim directoryInfo As New DirectoryInfo(directory)
                If Not directoryInfo.Exists Then
                    directoryInfo.Create()
                End If

                _configFile = Path.Combine(directory, "FolderMonitor.xml")
            End If


            If _argumentHandler.Contains(cLogFile) Then
                _specifiedLogFile = _argumentHandler.GetArgumentValue(cLogFile)
                ' An empty log file value stays empty after the warning and is passed to frmMain
                ' as is.
                If String.IsNullOrEmpty(_specifiedLogFile) Then MsgBox("Please specify a log file!")
            End If

            _quotePathInLog = _argumentHandler.Contains(cQuotePathInLog)

            ' Help is triggered by either ? or H. A separate frmMain is built here only to own the
            ' about box.
            If _argumentHandler.Contains("?") OrElse _argumentHandler.Contains("H") Then
                Dim lHelpOwner As New frmMain(Me, _specifiedLogFile, _quotePathInLog)
                ShowAboutBox(lHelpOwner)
                ' Its tray icon is hidden before End, as Exit hides it: the process does not
                ' always end while one is visible.
                lHelpOwner.iconNotify.Visible = False
                End
            End If

            If Not _argumentHandler.Contains(cAllowMultipleInstances) Then
                TerminateIfPreviousInstanceExists()
            End If
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Lists the options and the active config file. The active log file is added only when the
    ''' main form exists, so help requested on the command line omits it, because _frmMain is still
    ''' Nothing at that point.
    ''' </summary>
    Public Sub ShowAboutBox(ByVal pFrm As Form)
        Dim lFrmAbout As New frmAbout(pFrm)
        lFrmAbout.AddText(String.Format("{0} [/ConfigFile:""C:\Config1.xml""] [/LogFile:""C:\Log.txt""] [/QuotePathInLog] [/AllowMultipleInstances] [/?]", Assembly.GetExecutingAssembly.GetName.Name))
        lFrmAbout.AddText("  /ConfigFile" & vbTab & vbTab & "Enables use of multiple configurations.")
        lFrmAbout.AddText(vbTab & vbTab & vbTab & "(One per process.)")
        lFrmAbout.AddText(vbTab & vbTab & vbTab & "(Use together with /AllowMultipleInstances.)")
        lFrmAbout.AddText("  /LogFile" & vbTab & vbTab & vbTab & "Specify where to log.")
        lFrmAbout.AddText("  /QuotePathInLog" & vbTab & vbTab & "Add doublequotes before and after the paths in the logfile. Example: ""C:\Folder\File.txt"" instead of C:\Folder\File.txt")
        lFrmAbout.AddText("  /AllowMultipleInstances" & vbTab & "Allow multiple instances")
        lFrmAbout.AddText("  /?" & vbTab & vbTab & vbTab & "This information")
        lFrmAbout.AddText(" ")
        lFrmAbout.AddText(String.Format("Active config file: {0}", _configFile))

        If _frmMain IsNot Nothing Then
            lFrmAbout.AddText(String.Format("Active log file: {0}", _frmMain.ActiveLogfile))
        End If
        lFrmAbout.ShowDialog()
    End Sub

    Private Sub SetUpExceptionHandling()
        AddHandler Application.ThreadException, AddressOf OnThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
    End Sub

    Public Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' ExceptionObject is typed Object and may hold something other than an Exception; such
        ' values are ignored.
        If e.ExceptionObject IsNot Nothing AndAlso TypeOf e.ExceptionObject Is Exception Then
            OnException(sender, CType(e.ExceptionObject, Exception))
        End If
    End Sub

    Public Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        OnException(sender, e.Exception)
    End Sub

    ''' <summary>
    ''' The event log entry is written before the message box, so it is recorded even if the box is
    ''' never dismissed. A failure while reporting is shown rather than rethrown.
    ''' </summary>
    Private Sub OnException(ByVal sender As Object, ByVal e As Exception)
        Try
            EventLogger.WriteToEventLog($"Unhandled exception: {e.Message}")
            MsgBox(e.Message)
        Catch ex As Exception
            MsgBox($"Error displaying error! ({ex.Message})")
        End Try
    End Sub

    ''' <summary>
    ''' Ends the process when another process with the same name runs in the same Windows session.
    ''' For example, two sessions may each run one instance, but a second start within one session
    ''' ends at once. Names are compared, not paths, so any process sharing the executable name
    ''' counts.
    ''' </summary>
    Private Shared Sub TerminateIfPreviousInstanceExists()
        'Only allow one instance per user (session)
        Try
            Dim sessionId As Integer = Process.GetCurrentProcess().SessionId
            Dim processId As Integer = Process.GetCurrentProcess().Id
            Dim count As Integer = Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Where(Function(proc) proc.Id <> processId AndAlso proc.SessionId = sessionId).Count()
            If count > 0 Then
                EventLogger.WriteToEventLog("Terminating due to previous instance!")
                End
            End If
        Catch ex As Exception
            ' If process enumeration fails, the error is logged and startup continues.
            EventLogger.WriteToEventLog(ex.Message)
        End Try
    End Sub
End Class
