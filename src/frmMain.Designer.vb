<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fraMonitors = New System.Windows.Forms.GroupBox()
        Me.lvwMonitors = New System.Windows.Forms.ListView()
        Me.MonitorsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMonitorsAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorsAddPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorsActivate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorsDeactivate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorsOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorsRecursive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorsRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.iconNotify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SysTrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSysTrayOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSysTrayDisplayLastEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSysTrayAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSysTrayAddPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSysTrayOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSysTrayCheckForUpdatesNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSysTrayCheckForUpdatesEveryMonth = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRunAtLogon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunAtLogonCurrentUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunAtLogonAllUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSysTrayAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSysTrayExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSysTrayOpenLogfile = New System.Windows.Forms.ToolStripMenuItem()
        Me.fraMonitors.SuspendLayout()
        Me.MonitorsMenu.SuspendLayout()
        Me.SysTrayMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraMonitors
        '
        resources.ApplyResources(Me.fraMonitors, "fraMonitors")
        Me.fraMonitors.Controls.Add(Me.lvwMonitors)
        Me.fraMonitors.Name = "fraMonitors"
        Me.fraMonitors.TabStop = False
        '
        'lvwMonitors
        '
        Me.lvwMonitors.AllowDrop = True
        resources.ApplyResources(Me.lvwMonitors, "lvwMonitors")
        Me.lvwMonitors.ContextMenuStrip = Me.MonitorsMenu
        Me.lvwMonitors.HideSelection = False
        Me.lvwMonitors.Name = "lvwMonitors"
        Me.lvwMonitors.UseCompatibleStateImageBehavior = False
        '
        'MonitorsMenu
        '
        Me.MonitorsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MonitorsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMonitorsAddFolder, Me.mnuMonitorsAddPath, Me.ToolStripSeparator8, Me.mnuMonitorsOptions, Me.ToolStripMenuItem2, Me.mnuMonitorsActivate, Me.mnuMonitorsDeactivate, Me.ToolStripSeparator6, Me.mnuMonitorsOpen, Me.mnuMonitorsRecursive, Me.mnuMonitorsRefresh, Me.ToolStripSeparator7, Me.mnuMonitorsRemove})
        Me.MonitorsMenu.Name = "MonitorsMenu"
        resources.ApplyResources(Me.MonitorsMenu, "MonitorsMenu")
        '
        'mnuMonitorsAddFolder
        '
        Me.mnuMonitorsAddFolder.Name = "mnuMonitorsAddFolder"
        resources.ApplyResources(Me.mnuMonitorsAddFolder, "mnuMonitorsAddFolder")
        '
        'mnuMonitorsAddPath
        '
        Me.mnuMonitorsAddPath.Name = "mnuMonitorsAddPath"
        resources.ApplyResources(Me.mnuMonitorsAddPath, "mnuMonitorsAddPath")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'mnuMonitorsOptions
        '
        Me.mnuMonitorsOptions.Name = "mnuMonitorsOptions"
        resources.ApplyResources(Me.mnuMonitorsOptions, "mnuMonitorsOptions")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'mnuMonitorsActivate
        '
        Me.mnuMonitorsActivate.Name = "mnuMonitorsActivate"
        resources.ApplyResources(Me.mnuMonitorsActivate, "mnuMonitorsActivate")
        '
        'mnuMonitorsDeactivate
        '
        Me.mnuMonitorsDeactivate.Name = "mnuMonitorsDeactivate"
        resources.ApplyResources(Me.mnuMonitorsDeactivate, "mnuMonitorsDeactivate")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'mnuMonitorsOpen
        '
        Me.mnuMonitorsOpen.Name = "mnuMonitorsOpen"
        resources.ApplyResources(Me.mnuMonitorsOpen, "mnuMonitorsOpen")
        '
        'mnuMonitorsRecursive
        '
        Me.mnuMonitorsRecursive.Name = "mnuMonitorsRecursive"
        resources.ApplyResources(Me.mnuMonitorsRecursive, "mnuMonitorsRecursive")
        '
        'mnuMonitorsRefresh
        '
        Me.mnuMonitorsRefresh.Name = "mnuMonitorsRefresh"
        resources.ApplyResources(Me.mnuMonitorsRefresh, "mnuMonitorsRefresh")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'mnuMonitorsRemove
        '
        Me.mnuMonitorsRemove.Name = "mnuMonitorsRemove"
        resources.ApplyResources(Me.mnuMonitorsRemove, "mnuMonitorsRemove")
        '
        'iconNotify
        '
        Me.iconNotify.ContextMenuStrip = Me.SysTrayMenu
        resources.ApplyResources(Me.iconNotify, "iconNotify")
        '
        'SysTrayMenu
        '
        Me.SysTrayMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.SysTrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSysTrayOpen, Me.mnuSysTrayDisplayLastEvent, Me.ToolStripSeparator5, Me.mnuSysTrayAddFolder, Me.mnuSysTrayAddPath, Me.ToolStripSeparator4, Me.mnuSysTrayOptions, Me.ToolStripSeparator3, Me.mnuSysTrayCheckForUpdatesNow, Me.mnuSysTrayCheckForUpdatesEveryMonth, Me.ToolStripSeparator9, Me.mnuRunAtLogon, Me.ToolStripSeparator2, Me.mnuSysTrayOpenLogfile, Me.mnuSysTrayAbout, Me.ToolStripSeparator1, Me.mnuSysTrayExit})
        Me.SysTrayMenu.Name = "SysTrayMenu"
        resources.ApplyResources(Me.SysTrayMenu, "SysTrayMenu")
        '
        'mnuSysTrayOpen
        '
        Me.mnuSysTrayOpen.Name = "mnuSysTrayOpen"
        resources.ApplyResources(Me.mnuSysTrayOpen, "mnuSysTrayOpen")
        '
        'mnuSysTrayDisplayLastEvent
        '
        Me.mnuSysTrayDisplayLastEvent.Name = "mnuSysTrayDisplayLastEvent"
        resources.ApplyResources(Me.mnuSysTrayDisplayLastEvent, "mnuSysTrayDisplayLastEvent")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'mnuSysTrayAddFolder
        '
        Me.mnuSysTrayAddFolder.Name = "mnuSysTrayAddFolder"
        resources.ApplyResources(Me.mnuSysTrayAddFolder, "mnuSysTrayAddFolder")
        '
        'mnuSysTrayAddPath
        '
        Me.mnuSysTrayAddPath.Name = "mnuSysTrayAddPath"
        resources.ApplyResources(Me.mnuSysTrayAddPath, "mnuSysTrayAddPath")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'mnuSysTrayOptions
        '
        Me.mnuSysTrayOptions.Name = "mnuSysTrayOptions"
        resources.ApplyResources(Me.mnuSysTrayOptions, "mnuSysTrayOptions")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuSysTrayCheckForUpdatesNow
        '
        Me.mnuSysTrayCheckForUpdatesNow.Name = "mnuSysTrayCheckForUpdatesNow"
        resources.ApplyResources(Me.mnuSysTrayCheckForUpdatesNow, "mnuSysTrayCheckForUpdatesNow")
        '
        'mnuSysTrayCheckForUpdatesEveryMonth
        '
        Me.mnuSysTrayCheckForUpdatesEveryMonth.Name = "mnuSysTrayCheckForUpdatesEveryMonth"
        resources.ApplyResources(Me.mnuSysTrayCheckForUpdatesEveryMonth, "mnuSysTrayCheckForUpdatesEveryMonth")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'mnuRunAtLogon
        '
        Me.mnuRunAtLogon.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRunAtLogonCurrentUser, Me.mnuRunAtLogonAllUsers})
        Me.mnuRunAtLogon.Name = "mnuRunAtLogon"
        resources.ApplyResources(Me.mnuRunAtLogon, "mnuRunAtLogon")
        '
        'mnuRunAtLogonCurrentUser
        '
        Me.mnuRunAtLogonCurrentUser.Name = "mnuRunAtLogonCurrentUser"
        resources.ApplyResources(Me.mnuRunAtLogonCurrentUser, "mnuRunAtLogonCurrentUser")
        '
        'mnuRunAtLogonAllUsers
        '
        Me.mnuRunAtLogonAllUsers.Name = "mnuRunAtLogonAllUsers"
        resources.ApplyResources(Me.mnuRunAtLogonAllUsers, "mnuRunAtLogonAllUsers")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'mnuSysTrayAbout
        '
        Me.mnuSysTrayAbout.Name = "mnuSysTrayAbout"
        resources.ApplyResources(Me.mnuSysTrayAbout, "mnuSysTrayAbout")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuSysTrayExit
        '
        Me.mnuSysTrayExit.Name = "mnuSysTrayExit"
        resources.ApplyResources(Me.mnuSysTrayExit, "mnuSysTrayExit")
        '
        'mnuSysTrayOpenLogfile
        '
        Me.mnuSysTrayOpenLogfile.Name = "mnuSysTrayOpenLogfile"
        resources.ApplyResources(Me.mnuSysTrayOpenLogfile, "mnuSysTrayOpenLogfile")
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fraMonitors)
        Me.Name = "frmMain"
        Me.fraMonitors.ResumeLayout(False)
        Me.MonitorsMenu.ResumeLayout(False)
        Me.SysTrayMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraMonitors As GroupBox
    Friend WithEvents iconNotify As NotifyIcon
    Friend WithEvents SysTrayMenu As ContextMenuStrip
    Friend WithEvents mnuSysTrayExit As ToolStripMenuItem
    Friend WithEvents mnuSysTrayOpen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuSysTrayAbout As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuSysTrayCheckForUpdatesNow As ToolStripMenuItem
    Friend WithEvents mnuSysTrayCheckForUpdatesEveryMonth As ToolStripMenuItem
    Friend WithEvents MonitorsMenu As ContextMenuStrip
    Friend WithEvents mnuMonitorsRemove As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents mnuSysTrayOptions As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuSysTrayAddFolder As ToolStripMenuItem
    Friend WithEvents lvwMonitors As ListView
    Friend WithEvents mnuMonitorsActivate As ToolStripMenuItem
    Friend WithEvents mnuMonitorsDeactivate As ToolStripMenuItem
    Friend WithEvents mnuMonitorsRefresh As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents mnuMonitorsOpen As ToolStripMenuItem
    Friend WithEvents mnuMonitorsAddFolder As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents mnuSysTrayDisplayLastEvent As ToolStripMenuItem
    Friend WithEvents mnuMonitorsRecursive As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents mnuRunAtLogon As ToolStripMenuItem
    Friend WithEvents mnuRunAtLogonCurrentUser As ToolStripMenuItem
    Friend WithEvents mnuRunAtLogonAllUsers As ToolStripMenuItem
    Friend WithEvents mnuMonitorsOptions As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuMonitorsAddPath As ToolStripMenuItem
    Friend WithEvents mnuSysTrayAddPath As ToolStripMenuItem
    Friend WithEvents mnuSysTrayOpenLogfile As ToolStripMenuItem
End Class
