' Runs the tray-resident main window of a folder monitoring tool. The constructor creates the
' logger and loads the monitors and settings through an XML repository. It then builds five
' notifiers, hands them to a shared dispatcher and starts a background check. The form passes
' itself as IDisplayStatus to the repository and to every command, and it redraws the monitor list
' view through SyncMonitors after each menu action, drop, visibility change or status callback.
' Changes to monitors go through command objects and are persisted with a SaveCommand, while
' closing only hides the window until _main.AppClosing has been set.
Imports ElraVan.Common
Imports ElraVan.Common.ProcessUtilities
Imports ElraVan.FolderMonitor.Background
Imports ElraVan.FolderMonitor.Commands
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification
Imports ElraVan.FolderMonitor.Persistance
Imports System.ComponentModel
Imports System.Reflection
Imports System.Threading

Public Class frmMain
    Implements IDisplayStatus

    ''' <summary>
    ''' Windows message sent when the session ends at logoff or shutdown; WndProc handles it so
    ''' monitoring and the log are shut down before the process goes away.
    ''' </summary>
    Private Const WM_QUERYENDSESSION = &H11

    Private ReadOnly _main As Main
    Private ReadOnly _monitoring As Monitoring
    Private ReadOnly _logger As InfoLogger
    Private ReadOnly _quotePathInLog As Boolean
    ''' <summary>
    ''' Shared by the repository and every command. It is created before the repository because the
    ''' repository takes it, but it gets its notifiers only through Init at the end of the
    ''' constructor.
    ''' </summary>
    Private ReadOnly _dispatchNotification As DispatchNotification
    ''' <summary>
    ''' Kept as a field, beside its place in the dispatcher, because the Display Last Event menu
    ''' item calls it directly.
    ''' </summary>
    Private ReadOnly _visualNotification As IVisualNotifier
    ''' <summary>
    ''' Also called directly, from the Display Last Event menu item and from a click on a balloon
    ''' tip.
    ''' </summary>
    Private ReadOnly _balloonNotification As IBalloonNotifier
    Private _backgroundCheck As BackgroundCheck

    ''' <summary>
    ''' Registry Run keys; the value written under either key is named CRunAtLogonItem.
    ''' </summary>
    Private Const CRunAtLogonCurrentUser As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const CRunAtLogonAllUsers As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    Private Const CRunAtLogonItem As String = "FolderMonitor"

    ''' <summary>
    ''' The value stored in the Run key is the executing assembly's full path in double quotes, so
    ''' C:\Program Files\App\app.exe is stored as "C:\Program Files\App\app.exe" and the space does
    ''' not split the path.
    ''' </summary>
    Private ReadOnly _runAtLogonCommand As String = $"""{Assembly.GetExecutingAssembly().Location}"""

    ''' <summary>
    ''' Order matters here: the logger comes first so Log works, settings are loaded before the
    ''' notifiers that take _monitoring.Settings, and the dispatcher is initialised only once all
    ''' notifiers exist. A null or empty pSpecifiedLogFile selects the logger's parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal pMain As Main, ByVal pSpecifiedLogFile As String, ByVal pQuotePathInLog As Boolean)
        InitializeComponent()
        _main = pMain
        _quotePathInLog = pQuotePathInLog

        If String.IsNullOrEmpty(pSpecifiedLogFile) = True Then
            _logger = New InfoLogger()
        Else
            _logger = New InfoLogger(pSpecifiedLogFile)
        End If

        _dispatchNotification = New DispatchNotification

        Log("------------------------------------------------------------------")
        Log($"Starting {Application.ProductName} V{Application.ProductVersion}")
        Log(".Net Framework Version: " & Environment.Version.ToString)
        Log("------------------------------------------------------------------")

        ' The repository receives the dispatcher, this form as IDisplayStatus and the logger, and
        ' it reads from _main.ConfigFile.
        Dim lMonitoringRepository As ElraVan.FolderMonitor.Persistance.IMonitoringRepository = New MonitoringXMLRepository(_dispatchNotification, Me, _logger, _main.ConfigFile, pQuotePathInLog)

        Log("Loading settings from " & LogHelper.OptionallyQuotePath(lMonitoringRepository.SettingsLocation, pQuotePathInLog))

        ' _monitoring is still Nothing until this assignment, so a StatusChanged callback raised
        ' while loading finds nothing to list; SyncMonitors checks for that.
        _monitoring = lMonitoringRepository.GetAll()

        Log("Create notifiers")
        ' Created before the visual notifier because VisualNotification takes it as a constructor
        ' argument.
        Dim emailNotifier = New EmailNotification(_monitoring.Settings, _logger)

        _visualNotification = New VisualNotification(_monitoring.Settings, _logger, emailNotifier)
        _balloonNotification = New BalloonNotification(iconNotify, _monitoring.Settings, _logger)

        Dim soundNotifier = New SoundNotification(_monitoring.Settings, _logger)

        Dim commandNotifier = New CommandNotification(_logger)

        ' All five notifiers are registered together with the dispatcher; the visual and balloon
        ' notifiers are reached both through the dispatcher and through the fields.
        Dim lAllNotifiers As IList(Of INotifier) = New List(Of INotifier) From {_visualNotification, _balloonNotification, soundNotifier, commandNotifier, emailNotifier}
        _dispatchNotification.Init(lAllNotifiers)

        Log("Starting Background Check")
        ' Started last, after the monitors have been loaded and the notifiers wired.
        _backgroundCheck = New BackgroundCheck(_main, _monitoring, _logger)

        Log("Init finished")
    End Sub

    ''' <summary>
    ''' On WM_QUERYENDSESSION, ExitApp runs first and the message is still passed to the base
    ''' handler afterwards.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' ReSharper disable once SwitchStatementMissingSomeCases
        Select Case m.Msg
            Case WM_QUERYENDSESSION
                Log("Windows shutting down")
                ExitApp()
        End Select

        MyBase.WndProc(m)
    End Sub

#Region "Activax Form Events"

    ''' <summary>
    ''' Reflects the persisted state in the menu checkmarks, fills the list, and then hands slower
    ''' work to a worker thread. An exception is shown in a message box instead of ending the
    ''' program.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim lVersionCheck As New VersionCheck
            mnuSysTrayCheckForUpdatesEveryMonth.Checked = lVersionCheck.GetMonthlyVersionCheck(False)
            mnuRunAtLogonCurrentUser.Checked = CheckRunAtLogonCurrentUser()
            mnuRunAtLogonAllUsers.Checked = CheckRunAtLogonAllUsers()
            SyncMonitors()

            ' A background thread, so it does not keep the process alive after the form exits.
            Dim lThreadedStartupTasks As New Threading.Thread(AddressOf ThreadedStartupTasks)
            lThreadedStartupTasks.IsBackground = True
            lThreadedStartupTasks.Start()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        End Try
    End Sub

    Private Sub ThreadedStartupTasks()
        Try
            ' We do not want the GUI to freeze
            Application.DoEvents()

            Dim lVersionCheck As New VersionCheck
            ' The scheduled version check runs on yet another background thread, so the startup
            ' thread can finish at once.
            Dim lScheduleCheckNewVersionThreadSchedule As New Thread(AddressOf lVersionCheck.ScheduleCheckNewVersion)
            lScheduleCheckNewVersionThreadSchedule.IsBackground = True
            lScheduleCheckNewVersionThreadSchedule.Start()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        End Try
    End Sub


    ''' <summary>
    ''' While _main.AppClosing is False, a close request is cancelled and the window is only hidden,
    ''' and the app stays in the tray. ExitApp sets the flag through StopMonitoring before calling
    ''' Close, so that path reaches the Else branch.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If _main.AppClosing = False Then
            e.Cancel = True
            Me.Hide()
        Else
            StopMonitoring()
        End If
    End Sub

    ''' <summary>
    ''' Minimizing hides the window instead of leaving it on the taskbar; ShowMainForm later resets
    ''' the WindowState.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Fires on both show and hide; whenever the window is not minimized, the list is rebuilt so it
    ''' is current when it appears.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.WindowState <> FormWindowState.Minimized Then
            SyncMonitors()
        End If
    End Sub

    ''' <summary>
    ''' Opens the folder of the last event shown by the balloon notifier.
    ''' </summary>
    Private Sub iconNotify_BalloonTipClicked(sender As Object, e As EventArgs) Handles iconNotify.BalloonTipClicked
        _balloonNotification.OpenLastEventFolder()
    End Sub

    Private Sub iconNotify_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles iconNotify.MouseDoubleClick
        ShowMainForm()
    End Sub


    Private Sub lvwMonitors_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvwMonitors.MouseDoubleClick
        OpenSelectedMonitor()
    End Sub

    ''' <summary>
    ''' Each dropped path becomes an AddMonitorCommand, and one SaveCommand follows the loop. If an
    ''' add throws, the remaining paths and the save are skipped, but Finally still rebuilds the
    ''' list and restores the cursor.
    ''' </summary>
    Private Sub lvwMonitors_DragDrop(sender As Object, e As DragEventArgs) Handles lvwMonitors.DragDrop
        Try
            Cursor = Cursors.WaitCursor

            Dim lFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For Each lItem As String In lFiles

                Dim lAddMonitorCommand As New AddMonitorCommand(lItem, True, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
                lAddMonitorCommand.Execute()
            Next

            ' We need to save the setting!
            Dim lSaveCommand As New SaveCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lSaveCommand.Execute()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            ' We need to load the new monitor
            SyncMonitors()
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only file drops get the Link effect; any other data keeps the default effect, so the drop is
    ''' refused.
    ''' </summary>
    Private Sub lvwMonitors_DragEnter(sender As Object, e As DragEventArgs) Handles lvwMonitors.DragEnter
        If e.Data.GetData(DataFormats.FileDrop, False) IsNot Nothing Then
            e.Effect = DragDropEffects.Link
        End If
    End Sub


    Private Sub mnuSysTrayExit_Click(sender As Object, e As EventArgs) Handles mnuSysTrayExit.Click
        ExitApp()
    End Sub

    ''' <summary>
    ''' The order is: log, stop monitoring (which sets AppClosing), then Close, which is no longer
    ''' cancelled, then _main.ExitApp. Any exception is swallowed so the exit goes on.
    ''' </summary>
    Private Sub ExitApp()
        Try
            Log("----------------")
            Log("Exit application")
            Log("----------------")
            StopMonitoring()
            Me.Close()
            _main.ExitApp()
        Catch eEx As Exception
            ' Don't care at this point
        End Try
    End Sub

    ''' <summary>
    ''' Sets AppClosing first so later close requests are not turned into a hide. Then it hides the
    ''' tray icon so it does not stay in the notification area, and disposes the monitors before the
    ''' logger.
    ''' </summary>
    Private Sub StopMonitoring()
        Try
            _main.AppClosing = True
            iconNotify.Visible = False

            _monitoring.Dispose()

            _logger.Dispose()
        Catch eEx As Exception
            ' Don't care at this point
        End Try
    End Sub


    Private Sub mnuSysTrayOpen_Click(sender As Object, e As EventArgs) Handles mnuSysTrayOpen.Click
        ShowMainForm()
    End Sub

    Private Sub MnuSysTrayOpenLogfile_Click(sender As Object, e As EventArgs) Handles mnuSysTrayOpenLogfile.Click
        ' Opens the current log file through StartProcess with its path.
        StartProcess(_logger.ActiveLogfile)
    End Sub
    ''' <summary>
    ''' Path of the file the logger is currently writing.
    ''' </summary>
    Public ReadOnly Property ActiveLogfile As String
        Get
            Return _logger.ActiveLogfile
        End Get
    End Property


    Private Sub mnuSysTrayAbout_Click(sender As Object, e As EventArgs) Handles mnuSysTrayAbout.Click
        _main.ShowAboutBox(Me)
    End Sub


    ''' <summary>
    ''' Flips the checkmark first and then persists the new checked state as the monthly update
    ''' setting.
    ''' </summary>
    Private Sub mnuSysTrayCheckForUpdatesEveryMonth_Click(sender As Object, e As EventArgs) Handles mnuSysTrayCheckForUpdatesEveryMonth.Click
        Try
            Cursor = Cursors.WaitCursor
            mnuSysTrayCheckForUpdatesEveryMonth.Checked = Not mnuSysTrayCheckForUpdatesEveryMonth.Checked

            Dim lVersionCheck As New VersionCheck
            lVersionCheck.SetMonthlyVersionCheck(mnuSysTrayCheckForUpdatesEveryMonth.Checked)
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the version check at once on the UI thread, with the wait cursor shown meanwhile.
    ''' </summary>
    Private Sub mnuSysTrayCheckForUpdatesNow_Click(sender As Object, e As EventArgs) Handles mnuSysTrayCheckForUpdatesNow.Click
        Try
            Cursor = Cursors.WaitCursor

            Dim lVersionCheck As New VersionCheck
            lVersionCheck.CheckNewVersion()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' The current checkmark picks the action: checked removes the Run entry and unchecked adds it.
    ''' The add or remove method changes the checkmark only after the user confirms and the registry
    ''' call succeeds.
    ''' </summary>
    Private Sub mnuRunAtLogonCurrentUser_Click(sender As Object, e As EventArgs) Handles mnuRunAtLogonCurrentUser.Click
        Try
            Cursor = Cursors.WaitCursor
            If mnuRunAtLogonCurrentUser.Checked = True Then
                RemoveRunAtLogonCurrentUser()
            Else
                AddRunAtLogonCurrentUser()
            End If
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle as for the current user, but against the machine-wide Run key.
    ''' </summary>
    Private Sub mnuRunAtLogonAllUsers_Click(sender As Object, e As EventArgs) Handles mnuRunAtLogonAllUsers.Click
        Try
            Cursor = Cursors.WaitCursor
            If mnuRunAtLogonAllUsers.Checked = True Then
                RemoveRunAtLogonAllUsers()
            Else
                AddRunAtLogonAllUsers()
            End If
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mnuSysTrayOptions_Click(sender As Object, e As EventArgs) Handles mnuSysTrayOptions.Click
        Dim lOptions As New frmOptions(_monitoring.Settings, _logger)
        If lOptions.ShowDialog() = DialogResult.OK Then

            Dim lSaveCommand As New SaveCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lSaveCommand.Execute()
        End If
    End Sub

    Private Sub mnuSysTrayAddFolder_Click(sender As Object, e As EventArgs) Handles mnuSysTrayAddFolder.Click
        AddFolder()
    End Sub


    Private Sub mnuSysTrayAddPath_Click(sender As Object, e As EventArgs) Handles mnuSysTrayAddPath.Click
        AddPath()
    End Sub

    Private Sub mnuSysTrayDisplayLastEvent_Click(sender As Object, e As EventArgs) Handles mnuSysTrayDisplayLastEvent.Click
        _visualNotification.DisplayLastEvent()
        _balloonNotification.DisplayLastEvent()
    End Sub


    ''' <summary>
    ''' Answering No changes nothing. A False result from SetKeyValue leaves the checkmark off and
    ''' tells the user to run as administrator.
    ''' </summary>
    Private Sub AddRunAtLogonCurrentUser()

        Dim lMsgReply As MsgBoxResult = MsgBox("Do you like to run FolderMonitor automatically when you logon?", CType(vbYesNo + vbQuestion, MsgBoxStyle), Title:=Nothing)
        If lMsgReply = MsgBoxResult.Yes Then
            If RegUtilities.SetKeyValue(CRunAtLogonCurrentUser, CRunAtLogonItem, _runAtLogonCommand) = False Then
                MsgBox("Unable to modify registry! Try running as administrator!", , Nothing)
            Else
                mnuRunAtLogonCurrentUser.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the delete fails, the checkmark stays on, so the menu still matches the registry.
    ''' </summary>
    Private Sub RemoveRunAtLogonCurrentUser()

        Dim lMsgReply As MsgBoxResult = MsgBox("Do you like to remove FolderMonitor from running automatically when you logon?", CType(vbYesNo + vbQuestion, MsgBoxStyle), Title:=Nothing)
        If lMsgReply = MsgBoxResult.Yes Then
            If RegUtilities.DeleteKeyValue(CRunAtLogonCurrentUser, CRunAtLogonItem) = False Then
                MsgBox("Unable to modify registry! Try running as administrator!", , Nothing)
            Else
                mnuRunAtLogonCurrentUser.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The entry counts as present when the value is non-empty; a missing value returns the
    ''' String.Empty default and so gives False. The stored path is not compared with the current
    ''' executable.
    ''' </summary>
    Private Function CheckRunAtLogonCurrentUser() As Boolean
        Dim lRunAtLogon As String = RegUtilities.GetKeyValue(CRunAtLogonCurrentUser, CRunAtLogonItem, String.Empty)
        Return String.IsNullOrEmpty(lRunAtLogon) = False
    End Function

    ''' <summary>
    ''' Writes under HKEY_LOCAL_MACHINE, which the failure message ties to running as administrator.
    ''' </summary>
    Private Sub AddRunAtLogonAllUsers()

        Dim lMsgReply As MsgBoxResult = MsgBox("Do you like to run FolderMonitor automatically when all users logon?", CType(vbYesNo + vbQuestion, MsgBoxStyle), Title:=Nothing)
        If lMsgReply = MsgBoxResult.Yes Then
            If RegUtilities.SetKeyValue(CRunAtLogonAllUsers, CRunAtLogonItem, _runAtLogonCommand) = False Then
                MsgBox("Unable to modify registry! Try running as administrator!", , Nothing)
            Else
                mnuRunAtLogonAllUsers.Checked = True
            End If
        End If
    End Sub

    Private Sub RemoveRunAtLogonAllUsers()

        Dim lMsgReply As MsgBoxResult = MsgBox("Do you like to remove FolderMonitor from running automatically when all users logon?", CType(vbYesNo + vbQuestion, MsgBoxStyle), Title:=Nothing)
        If lMsgReply = MsgBoxResult.Yes Then
            If RegUtilities.DeleteKeyValue(CRunAtLogonAllUsers, CRunAtLogonItem) = False Then
                MsgBox("Unable to modify registry! Try running as administrator!", , Nothing)
            Else
                mnuRunAtLogonAllUsers.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same test as CheckRunAtLogonCurrentUser, against the machine-wide key.
    ''' </summary>
    Private Function CheckRunAtLogonAllUsers() As Boolean
        Dim lRunAtLogon As String = RegUtilities.GetKeyValue(CRunAtLogonAllUsers, CRunAtLogonItem, String.Empty)
        Return String.IsNullOrEmpty(lRunAtLogon) = False
    End Function

#End Region


#Region "Monitors"

    ''' <summary>
    ''' With no selection it exits early, yet Finally still rebuilds the list. The monitor is
    ''' removed from the collection directly and the whole configuration is saved.
    ''' </summary>
    Private Sub mnuMonitorsRemove_Click(sender As Object, e As EventArgs) Handles mnuMonitorsRemove.Click
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                Exit Sub
            End If

            ' We are saving, so no need to process the CloseCommand
            _monitoring.Remove(lSelected)

            ' We need to save the setting!
            Dim lSaveCommand As New SaveCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lSaveCommand.Execute()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            SyncMonitors()
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when the dialog returns OK. There is no Try here, so an exception reaches the
    ''' caller.
    ''' </summary>
    Private Sub mnuMonitorsOptions_Click(sender As Object, e As EventArgs) Handles mnuMonitorsOptions.Click
        Dim lSelected = GetSelectedMonitor()

        If lSelected IsNot Nothing Then
            Dim lOptions = New frmMonitorOptions(lSelected.MonitorSettings, _logger, lSelected.GetMonitorInformation)
            If lOptions.ShowDialog() = DialogResult.OK Then
                Dim lSaveCommand As New SaveCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
                lSaveCommand.Execute()
            End If

            SyncMonitors()
        End If
    End Sub

    ''' <summary>
    ''' Only the monitor's active state changes; no SaveCommand runs here.
    ''' </summary>
    Private Sub mnuMonitorsActivate_Click(sender As Object, e As EventArgs) Handles mnuMonitorsActivate.Click
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                Exit Sub
            End If

            lSelected.Activate()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            SyncMonitors()
        End Try
    End Sub

    ''' <summary>
    ''' Like Activate, this is not saved; the list is rebuilt so the Active column shows the change.
    ''' </summary>
    Private Sub mnuMonitorsDeactivate_Click(sender As Object, e As EventArgs) Handles mnuMonitorsDeactivate.Click
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                Exit Sub
            End If

            lSelected.Deactivate()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            SyncMonitors()
        End Try
    End Sub


    Private Sub mnuMonitorsRefresh_Click(sender As Object, e As EventArgs) Handles mnuMonitorsRefresh.Click
        Try

            SyncMonitors()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        End Try
    End Sub

    Private Sub mnuMonitorsOpen_Click(sender As Object, e As EventArgs) Handles mnuMonitorsOpen.Click
        OpenSelectedMonitor()
    End Sub

    ''' <summary>
    ''' Shared by the context menu and a double click. It opens the monitor information, the same
    ''' text shown in the File column, through ShellDoc.
    ''' </summary>
    Private Sub OpenSelectedMonitor()
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                Exit Sub
            End If

            ShellDoc(lSelected.GetMonitorInformation)
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        End Try
    End Sub


    ''' <summary>
    ''' Inverts IsRecursive in memory, then saves so the change persists.
    ''' </summary>
    Private Sub mnuMonitorsRecursive_Click(sender As Object, e As EventArgs) Handles mnuMonitorsRecursive.Click
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                Exit Sub
            End If

            lSelected.IsRecursive = (lSelected.IsRecursive = False)

            ' We need to save the setting!
            Dim lSaveCommand As New SaveCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lSaveCommand.Execute()
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        Finally
            SyncMonitors()
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Per-monitor items are enabled only when a row is selected, and the Recursive checkmark
    ''' mirrors that monitor.
    ''' </summary>
    Private Sub MonitorsMenu_Opening(sender As Object, e As EventArgs) Handles MonitorsMenu.Opening
        Try
            Dim lSelected = GetSelectedMonitor()
            If lSelected Is Nothing = True Then
                EnableFilePopUps(False)
                mnuMonitorsRecursive.Checked = False
            Else
                EnableFilePopUps(True)
                mnuMonitorsRecursive.Checked = lSelected.IsRecursive
            End If
        Catch ex As Exception
            MessageBox.Show($"{Me.GetType().FullName}.{MethodBase.GetCurrentMethod().Name}: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Covers only the Recursive, Activate, Remove, Open and Options items.
    ''' </summary>
    Private Sub EnableFilePopUps(ByVal pEnabled As Boolean)
        mnuMonitorsRecursive.Enabled = pEnabled
        mnuMonitorsActivate.Enabled = pEnabled
        mnuMonitorsRemove.Enabled = pEnabled
        mnuMonitorsOpen.Enabled = pEnabled
        mnuMonitorsOptions.Enabled = pEnabled
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row is selected; otherwise it returns the first selected row's Tag,
    ''' set in AddListViewRow.
    ''' </summary>
    Private Function GetSelectedMonitor() As IMonitor
        If lvwMonitors.SelectedItems.Count = 0 Then
            Return Nothing
        End If

        Return CType(lvwMonitors.SelectedItems(0).Tag, IMonitor)
    End Function

    Private Sub mnuMonitorsAddFolder_Click(sender As Object, e As EventArgs) Handles mnuMonitorsAddFolder.Click
        AddFolder()
    End Sub

    ''' <summary>
    ''' The command gets this form as IDisplayStatus. The list is rebuilt in Finally even when the
    ''' command throws.
    ''' </summary>
    Private Sub AddFolder()
        Try
            Dim lAddFolderCommand As New AddFolderCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lAddFolderCommand.Execute()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' The new monitor should be managed by the IDisplayStatus
            SyncMonitors()
        End Try
    End Sub

    Private Sub mnuMonitorsAddPath_Click(sender As Object, e As EventArgs) Handles mnuMonitorsAddPath.Click
        AddPath()
    End Sub

    ''' <summary>
    ''' Works like AddFolder but with AddPathCommand; errors show only their message.
    ''' </summary>
    Private Sub AddPath()
        Try
            Dim lAddPathCommand As New AddPathCommand(_main, _monitoring, _dispatchNotification, Me, _logger, _quotePathInLog)
            lAddPathCommand.Execute()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' The new monitor should be managed by the IDisplayStatus
            SyncMonitors()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list whatever monitor changed. It may be called from a non-UI thread, and
    ''' SyncMonitors marshals that case.
    ''' </summary>
    Public Sub StatusChanged(pMonitor As IMonitor) Implements IDisplayStatus.StatusChanged
        ' Even when noteing happened to this monitor (aka status changed) this is the way it should work
        SyncMonitors()
    End Sub

    ''' <summary>
    ''' When called off the UI thread, the rebuild runs through Invoke, because the list view may be
    ''' touched only on its owning thread.
    ''' </summary>
    Private Sub SyncMonitors()
        Try
            Dim lLoadMonitorsAction = Sub()

                                          If _monitoring IsNot Nothing Then
                                              SyncMonitors(_monitoring.Monitors)
                                          End If


                                      End Sub

            If InvokeRequired Then
                Invoke(lLoadMonitorsAction)
            Else
                lLoadMonitorsAction()
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the list from scratch for each call: columns first, then one row per monitor in the
    ''' enumeration order. A Nothing sequence leaves the list untouched.
    ''' </summary>
    Private Sub SyncMonitors(pMonitors As IEnumerable(Of IMonitor))
        Try
            If pMonitors Is Nothing Then
                Exit Sub
            End If

            InitListView(lvwMonitors)

            lvwMonitors.Items.Clear()

            For Each lMonitor In pMonitors
                AddListViewRow(lvwMonitors, lMonitor)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' ListView.Clear removes the columns as well as the items, so the four columns are recreated
    ''' on every sync. Their order must match the four texts built in AddListViewRow.
    ''' </summary>
    Private Sub InitListView(ByVal listView As ListView)
        Dim col1 As New ColumnHeader, col2 As New ColumnHeader, col3 As New ColumnHeader, col4 As New ColumnHeader

        Try
            ' Init listview and columns
            With listView
                .Clear()
                .View = View.Details
                .FullRowSelect = True
                .Columns.AddRange(New ColumnHeader() {col1, col2, col3, col4})

                ' We might need a new foto sometimes, the colum width has been adjusted for visual purposes
                col1.Text = "File" : col1.Width = 200
                col2.Text = "Recursive" : col2.Width = 70
                col3.Text = "Active" : col3.Width = 70
                col4.Text = "Description" : col4.Width = 120
            End With

        Catch ex As Exception
            MsgBox(Me.GetType().FullName & "." & MethodBase.GetCurrentMethod().Name & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The texts go in column order: monitor information, Recursive, Active, Description. The
    ''' monitor object is kept in Tag so GetSelectedMonitor can return it.
    ''' </summary>
    Private Sub AddListViewRow(listView As ListView, monitor As IMonitor)
        Try
            Dim lListViewItem As ListViewItem

            ' The flags are shown as the texts "True" and "False", and the column sorter compares
            ' them as strings.
            Dim lIsRecursive As String
            If monitor.IsRecursive Then
                lIsRecursive = "True"
            Else
                lIsRecursive = "False"
            End If

            Dim lIsActive As String
            If monitor.IsActive = True Then
                lIsActive = "True"
            Else
                lIsActive = "False"
            End If

            lListViewItem = New ListViewItem(New String() {monitor.GetMonitorInformation, lIsRecursive, lIsActive, monitor.Description})
            lListViewItem.Tag = monitor

            listView.Items.Add(lListViewItem)
        Catch ex As Exception
            MsgBox(Me.GetType().FullName & "." & MethodBase.GetCurrentMethod().Name & ": " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' sColumn keeps the column last sorted ascending, across calls. Clicking column 2 sorts it
    ''' ascending and stores 2. A second click on it sorts descending and resets to -1, and a third
    ''' click sorts ascending again. Clicking another column always starts ascending.
    ''' </summary>
    Private Sub lvwMonitors_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwMonitors.ColumnClick
        Try
            Static sColumn As Integer = -1
            Cursor = Cursors.WaitCursor

            Dim lSorter As ListViewSorter
            If sColumn = e.Column Then
                lSorter = New ListViewSorter(e.Column, ListViewSorter.SortOrder.SoDescending, ListViewSorter.SortType.StString)
                sColumn = -1
            Else
                lSorter = New ListViewSorter(e.Column, ListViewSorter.SortOrder.SoAscending, ListViewSorter.SortType.StString)
                sColumn = e.Column
            End If

            ' Assigning the sorter makes the list view re-sort its rows at once.
            lvwMonitors.ListViewItemSorter = lSorter
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Show alone would leave a minimized window minimized, so the state is reset to Normal before
    ''' bringing it to the front.
    ''' </summary>
    Private Sub ShowMainForm()
        Me.Show()
        WindowState = FormWindowState.Normal
        Me.BringToFront()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Guards against a Nothing logger, for example a call made before the constructor has assigned
    ''' it.
    ''' </summary>
    Private Sub Log(pText As String)
        If _logger IsNot Nothing Then
            _logger.Log(pText)
        End If
    End Sub

End Class
