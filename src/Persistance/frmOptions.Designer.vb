Namespace Persistance
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.rbtNoSound = New System.Windows.Forms.RadioButton()
        Me.rbtBeep = New System.Windows.Forms.RadioButton()
        Me.cmdCustomSound = New System.Windows.Forms.Button()
        Me.txtCustomSound = New System.Windows.Forms.TextBox()
        Me.rbtCustomSound = New System.Windows.Forms.RadioButton()
        Me.rbtSystemSound = New System.Windows.Forms.RadioButton()
        Me.chkStopScreensaver = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbtBalloonNotification = New System.Windows.Forms.RadioButton()
        Me.rbtLogWindow = New System.Windows.Forms.RadioButton()
        Me.rbtNoVisual = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtStopScreensaverTime = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.cmdTest)
        Me.GroupBox2.Controls.Add(Me.rbtNoSound)
        Me.GroupBox2.Controls.Add(Me.rbtBeep)
        Me.GroupBox2.Controls.Add(Me.cmdCustomSound)
        Me.GroupBox2.Controls.Add(Me.txtCustomSound)
        Me.GroupBox2.Controls.Add(Me.rbtCustomSound)
        Me.GroupBox2.Controls.Add(Me.rbtSystemSound)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cmdTest
        '
        resources.ApplyResources(Me.cmdTest, "cmdTest")
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'rbtNoSound
        '
        resources.ApplyResources(Me.rbtNoSound, "rbtNoSound")
        Me.rbtNoSound.Name = "rbtNoSound"
        Me.rbtNoSound.TabStop = True
        Me.rbtNoSound.UseVisualStyleBackColor = True
        '
        'rbtBeep
        '
        resources.ApplyResources(Me.rbtBeep, "rbtBeep")
        Me.rbtBeep.Name = "rbtBeep"
        Me.rbtBeep.TabStop = True
        Me.rbtBeep.UseVisualStyleBackColor = True
        '
        'cmdCustomSound
        '
        resources.ApplyResources(Me.cmdCustomSound, "cmdCustomSound")
        Me.cmdCustomSound.Name = "cmdCustomSound"
        Me.cmdCustomSound.UseVisualStyleBackColor = True
        '
        'txtCustomSound
        '
        resources.ApplyResources(Me.txtCustomSound, "txtCustomSound")
        Me.txtCustomSound.Name = "txtCustomSound"
        '
        'rbtCustomSound
        '
        resources.ApplyResources(Me.rbtCustomSound, "rbtCustomSound")
        Me.rbtCustomSound.Name = "rbtCustomSound"
        Me.rbtCustomSound.TabStop = True
        Me.rbtCustomSound.UseVisualStyleBackColor = True
        '
        'rbtSystemSound
        '
        resources.ApplyResources(Me.rbtSystemSound, "rbtSystemSound")
        Me.rbtSystemSound.Name = "rbtSystemSound"
        Me.rbtSystemSound.TabStop = True
        Me.rbtSystemSound.UseVisualStyleBackColor = True
        '
        'chkStopScreensaver
        '
        resources.ApplyResources(Me.chkStopScreensaver, "chkStopScreensaver")
        Me.chkStopScreensaver.Name = "chkStopScreensaver"
        Me.chkStopScreensaver.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.rbtBalloonNotification)
        Me.GroupBox5.Controls.Add(Me.rbtLogWindow)
        Me.GroupBox5.Controls.Add(Me.rbtNoVisual)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'rbtBalloonNotification
        '
        resources.ApplyResources(Me.rbtBalloonNotification, "rbtBalloonNotification")
        Me.rbtBalloonNotification.Name = "rbtBalloonNotification"
        Me.rbtBalloonNotification.TabStop = True
        Me.rbtBalloonNotification.UseVisualStyleBackColor = True
        '
        'rbtLogWindow
        '
        resources.ApplyResources(Me.rbtLogWindow, "rbtLogWindow")
        Me.rbtLogWindow.Name = "rbtLogWindow"
        Me.rbtLogWindow.TabStop = True
        Me.rbtLogWindow.UseVisualStyleBackColor = True
        '
        'rbtNoVisual
        '
        resources.ApplyResources(Me.rbtNoVisual, "rbtNoVisual")
        Me.rbtNoVisual.Name = "rbtNoVisual"
        Me.rbtNoVisual.TabStop = True
        Me.rbtNoVisual.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Controls.Add(Me.txtStopScreensaverTime)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.chkStopScreensaver)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'txtStopScreensaverTime
        '
        resources.ApplyResources(Me.txtStopScreensaverTime, "txtStopScreensaverTime")
        Me.txtStopScreensaverTime.Name = "txtStopScreensaverTime"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtSystemSound As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCustomSound As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCustomSound As System.Windows.Forms.Button
    Friend WithEvents txtCustomSound As System.Windows.Forms.TextBox
    Friend WithEvents rbtBeep As System.Windows.Forms.RadioButton
    Friend WithEvents rbtNoSound As System.Windows.Forms.RadioButton
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtLogWindow As System.Windows.Forms.RadioButton
    Friend WithEvents rbtNoVisual As System.Windows.Forms.RadioButton
    Friend WithEvents chkStopScreensaver As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtStopScreensaverTime As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbtBalloonNotification As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
