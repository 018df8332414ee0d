' Dialog that loads a Settings object's visual-notification, screensaver and sound choices into
' radio buttons, a checkbox and text boxes, and writes them back only when OK is clicked. Load
' fills the controls, the user edits them, and cmdOK_Click copies them back into the same Settings
' instance passed to the constructor. The screensaver-time box rejects text that is not a
' non-negative integer, and cmdOK_Click's Integer.Parse relies on that. The custom-sound path box
' and its browse button are enabled only while the custom-sound option is checked. Test plays the
' current, unsaved selection.
Imports System.Windows.Forms
Imports System.IO

Namespace Persistance
''' <summary>
''' Form to edit settings
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Only cmdOK_Click assigns into this object; Cancel leaves it as it was loaded.
    ''' </summary>
    Private mSettings As Settings
    Private mLogger As Log.ILogger

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal pSettings As Settings, ByVal pLogger As Log.ILogger)
        InitializeComponent()
        Me.mSettings = pSettings
        Me.mLogger = pLogger
    End Sub

    ''' <summary>
    ''' Loads the form
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'enable controls appropriate to settings
        Dim lSettings As Settings = Me.mSettings

        'visual notification
        Select Case lSettings.VisibleNotificationType
            Case Settings.VisibleNotificationTypes.cNoVisible
                Me.rbtNoVisual.Checked = True
            Case Settings.VisibleNotificationTypes.cLogWindow
                Me.rbtLogWindow.Checked = True
            Case Settings.VisibleNotificationTypes.cBalloonNotification
                Me.rbtBalloonNotification.Checked = True
        End Select

        'stop screensaver
        Me.chkStopScreensaver.Checked = lSettings.StopScreensaver
        Me.txtStopScreensaverTime.Text = lSettings.StopScreensaverTime.ToString

        'sound
        Me.EnableCustomSoundControls(False)
        ' A SoundType matching no case sets no radio button here.
        Select Case lSettings.SoundType
            Case Settings.SoundTypes.cNoSound
                Me.rbtNoSound.Checked = True
            Case Settings.SoundTypes.cBeep
                Me.rbtBeep.Checked = True
            Case Settings.SoundTypes.cDefaultSystemSound
                Me.rbtSystemSound.Checked = True
            Case Settings.SoundTypes.cCustomSound
                Me.rbtCustomSound.Checked = True
        End Select
        ' The path is loaded whatever the sound type, so it survives switching away from custom
        ' sound and back.
        Me.txtCustomSound.Text = lSettings.CustomSound
    End Sub

    ''' <summary>
    ''' OK-button click handler
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Within each radio group at most one assignment takes effect; if none is checked, the
        ' property keeps its previous value.
        With mSettings
            'visual notification
            If Me.rbtNoVisual.Checked Then .VisibleNotificationType = Settings.VisibleNotificationTypes.cNoVisible
            If Me.rbtLogWindow.Checked Then .VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow
            If Me.rbtBalloonNotification.Checked Then .VisibleNotificationType = Settings.VisibleNotificationTypes.cBalloonNotification

            'stop screensaver
            .StopScreensaver = Me.chkStopScreensaver.Checked
            ' Integer.Parse throws on non-integer text; the Validating handler keeps such text
            ' from leaving the box.
            .StopScreensaverTime = Integer.Parse(Me.txtStopScreensaverTime.Text)

            'sound
            If Me.rbtNoSound.Checked Then .SoundType = Settings.SoundTypes.cNoSound
            If Me.rbtBeep.Checked Then .SoundType = Settings.SoundTypes.cBeep
            If Me.rbtSystemSound.Checked Then .SoundType = Settings.SoundTypes.cDefaultSystemSound
            If Me.rbtCustomSound.Checked Then .SoundType = Settings.SoundTypes.cCustomSound
            .CustomSound = Me.txtCustomSound.Text
        End With
        ' Setting DialogResult closes the modal form and returns OK to the ShowDialog caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Cancel-button click handler
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without writing anything into mSettings.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Click handler for custom sound radio button
    ''' </summary>
    Private Sub rbtCustomSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtCustomSound.CheckedChanged
        ' Runs on both check and uncheck, so the controls follow the radio button's state.
        Me.EnableCustomSoundControls(Me.rbtCustomSound.Checked)
    End Sub

    ''' <summary>
    ''' Enables custom sound controls
    ''' </summary>
    Private Sub EnableCustomSoundControls(ByVal pEnable As Boolean)
        Me.txtCustomSound.Enabled = pEnable
        Me.cmdCustomSound.Enabled = pEnable
    End Sub

    ''' <summary>
    ''' Click handler for custom sound select button
    ''' </summary>
    Private Sub cmdCustomSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustomSound.Click
        ' No filter is set, so any existing file can be picked; the dialog is disposed when the
        ' Using block ends.
        Using lOpenFileDialog As New OpenFileDialog
            lOpenFileDialog.ValidateNames = True
            lOpenFileDialog.CheckFileExists = True
            lOpenFileDialog.Multiselect = False
            If lOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtCustomSound.Text = lOpenFileDialog.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Handles validation for text-property of screensaver edit box
    ''' </summary>
    Private Sub txtStopScreensaverTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStopScreensaverTime.Validating
        Dim lText As String = Me.txtStopScreensaverTime.Text

        ' IsNumeric alone is not enough: "1.5" or "3000000000" pass it but fail Integer.Parse, so
        ' the parse in the Try catches those.
        If Not IsNumeric(lText) Then
            e.Cancel = True
        Else
            Dim lNumber As Integer
            Try
                lNumber = Integer.Parse(lText)
            Catch ex As Exception
                e.Cancel = True
                Exit Sub
            End Try

            ' Zero is accepted and only negatives are refused; setting e.Cancel keeps focus in the
            ' box.
            If lNumber < 0 Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Test selected sound
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        ' Any exception from playback is caught and shown in a message box instead of propagating.
        Try
            If Me.rbtNoSound.Checked Then MsgBox("Silence!")
            If Me.rbtBeep.Checked Then Notification.SoundNotification.PlayBeep()
            If Me.rbtSystemSound.Checked Then Notification.SoundNotification.PlaySystemSound()
            If Me.rbtCustomSound.Checked Then
                If String.IsNullOrEmpty(Me.txtCustomSound.Text) Then
                    MsgBox("Please select a wav-file")
                Else
                    Notification.SoundNotification.PlayCustomSound(Me.txtCustomSound.Text)
                End If
            End If
        Catch ex As Exception
            ' Message is the form's full type name, a dot, this method's name, a colon and the
            ' exception text.
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub
End Class
End Namespace
