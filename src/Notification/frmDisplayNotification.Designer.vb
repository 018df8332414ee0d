Namespace Notification
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayNotification
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayNotification))
        Me.fraNotifications = New System.Windows.Forms.GroupBox()
        Me.lvwNotifications = New System.Windows.Forms.ListView()
        Me.EventMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEventOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.fraNotifications.SuspendLayout()
        Me.EventMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraNotifications
        '
        resources.ApplyResources(Me.fraNotifications, "fraNotifications")
        Me.fraNotifications.Controls.Add(Me.lvwNotifications)
        Me.fraNotifications.Name = "fraNotifications"
        Me.fraNotifications.TabStop = False
        '
        'lvwNotifications
        '
        resources.ApplyResources(Me.lvwNotifications, "lvwNotifications")
        Me.lvwNotifications.ContextMenuStrip = Me.EventMenu
        Me.lvwNotifications.Name = "lvwNotifications"
        Me.lvwNotifications.UseCompatibleStateImageBehavior = False
        '
        'EventMenu
        '
        Me.EventMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventOpen})
        Me.EventMenu.Name = "EventMenu"
        resources.ApplyResources(Me.EventMenu, "EventMenu")
        '
        'mnuEventOpen
        '
        Me.mnuEventOpen.Name = "mnuEventOpen"
        resources.ApplyResources(Me.mnuEventOpen, "mnuEventOpen")
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmDisplayNotification
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.fraNotifications)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayNotification"
        Me.fraNotifications.ResumeLayout(False)
        Me.EventMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraNotifications As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lvwNotifications As System.Windows.Forms.ListView
    Friend WithEvents EventMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEventOpen As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
