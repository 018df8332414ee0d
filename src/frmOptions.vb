' Loads a Settings object into this dialog's check boxes, radio buttons and text boxes, and writes
' the edited values back when OK is clicked. The load handler copies each setting into a control,
' and cmdOK_Click reads the controls back into the same object before returning OK; Cancel only
' sets the dialog result. Two Validating handlers keep the two number boxes from losing focus
' while they hold a negative or non-integer value. The custom sound option enables its path box
' and browse button, and the test button plays the currently selected sound option without saving
' it.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Timers
Imports System.Environment
Imports ElraVan.FolderMonitor.Settings
Imports ElraVan.FolderMonitor.Log
Imports Microsoft.Win32

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' cmdOK_Click writes the edited values straight into this object; nothing here copies it
    ''' before editing.
    ''' </summary>
    Private mSettings As Settings
    Private mLogger As ILogger

    '----------------------------------------------------------------------------------------------------------------------------------

    Public Sub New(ByVal pSettings As Settings, ByVal pLogger As ILogger)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSettings = pSettings
        mLogger = pLogger

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        chkCreated.Checked = mSettings.Created
        chkChanged.Checked = mSettings.Changed
        chkRenamed.Checked = mSettings.Renamed
        chkDeleted.Checked = mSettings.Deleted

        ' If the stored value matches neither case, neither radio button is checked, and
        ' cmdOK_Click then leaves the stored value as it was.
        Select Case mSettings.VisibleNotificationType

            Case VisibleNotificationTypes.cNoVisible
                rbtNoVisual.Checked = True

            Case VisibleNotificationTypes.cLogWindow
                rbtLogWindow.Checked = True

        End Select

        chkStopScreensaver.Checked = mSettings.StopScreensaver
        txtStopScreensaverTime.Text = mSettings.StopScreensaverTime.ToString

        'Setting up Sound
        EnableCustomSoundControls(False)
        ' The custom sound controls were disabled just above. Checking rbtCustomSound raises its
        ' CheckedChanged handler, which enables them again, so they end up enabled only when the
        ' custom sound type is loaded.
        Select Case mSettings.SoundType
            Case SoundTypes.cNoSound
                rbtNoSound.Checked = True

            Case SoundTypes.cBeep
                rbtBeep.Checked = True

            Case SoundTypes.cDefaultSystemSound
                rbtSystemSound.Checked = True

            Case SoundTypes.cCustomSound
                rbtCustomSound.Checked = True

        End Select


        ' The path is loaded whatever the sound type, so a file chosen earlier stays in the box
        ' while another option is selected.
        txtCustomSound.Text = mSettings.CustomSound

        'Execute command
        txtCommand.Text = mSettings.Command
        txtArguments.Text = mSettings.Argument

        txtTimeout.Text = mSettings.EventTimeOut.ToString

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        mSettings.Created = chkCreated.Checked
        mSettings.Changed = chkChanged.Checked
        mSettings.Renamed = chkRenamed.Checked
        mSettings.Deleted = chkDeleted.Checked

        ' Each radio button is tested on its own. If none is checked, VisibleNotificationType
        ' keeps its previous value.
        If rbtNoVisual.Checked Then
            mSettings.VisibleNotificationType = VisibleNotificationTypes.cNoVisible
        End If
        If rbtLogWindow.Checked Then
            mSettings.VisibleNotificationType = VisibleNotificationTypes.cLogWindow
        End If

        mSettings.StopScreensaver = chkStopScreensaver.Checked
        ' Integer.Parse throws on text such as "" or "12.5". Such text is stopped by the
        ' Validating handler when focus leaves the box.
        mSettings.StopScreensaverTime = Integer.Parse(txtStopScreensaverTime.Text)

        If rbtNoSound.Checked Then
            mSettings.SoundType = SoundTypes.cNoSound
        End If

        If rbtBeep.Checked Then
            mSettings.SoundType = SoundTypes.cBeep
        End If

        If rbtSystemSound.Checked Then
            mSettings.SoundType = SoundTypes.cDefaultSystemSound
        End If

        If rbtCustomSound.Checked Then
            mSettings.SoundType = SoundTypes.cCustomSound
        End If

        ' The path is saved even when another sound type is chosen, so switching back to custom
        ' sound keeps the file.
        mSettings.CustomSound = txtCustomSound.Text

        mSettings.Command = txtCommand.Text
        mSettings.Argument = txtArguments.Text

        mSettings.EventTimeOut = Integer.Parse(txtTimeout.Text)

        ' Setting DialogResult closes a dialog opened with ShowDialog and returns OK to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Nothing is written to mSettings, so the values shown since Load are discarded.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub rbtCustomSound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtCustomSound.CheckedChanged

        ' This runs on both checking and unchecking, so the path box and browse button follow the
        ' radio button's state.
        EnableCustomSoundControls(rbtCustomSound.Checked)

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub EnableCustomSoundControls(ByVal pEnable As Boolean)

        txtCustomSound.Enabled = pEnable
        cmdCustomSound.Enabled = pEnable

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub cmdCustomSound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCustomSound.Click

        ' The Using block disposes the dialog. With CheckFileExists set, only an existing file can
        ' be picked. Cancelling leaves the path box unchanged, and with no filter set, any file
        ' type can be chosen.
        Using lDialog As New OpenFileDialog
            Dim lFilename As String

            lDialog.ValidateNames = True
            lDialog.CheckFileExists = True
            lDialog.Multiselect = False

            If lDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                lFilename = lDialog.FileName
                txtCustomSound.Text = lFilename
            End If
        End Using

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub txtTimeout_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTimeout.Validating

        Dim lTimeout As Integer
        Dim lString As String

        lString = txtTimeout.Text

        ' IsNumeric accepts text Integer.Parse rejects, such as "1.5" or "99999999999", so the Try
        ' below is a second check. Setting e.Cancel keeps focus in the box.
        If Not IsNumeric(lString) Then
            e.Cancel = True
            Exit Sub
        End If

        Try
            lTimeout = Integer.Parse(lString)
        Catch lEx As Exception
            e.Cancel = True
            Exit Sub
        End Try

        ' Zero is accepted; "-5" parses but is rejected here.
        If lTimeout < 0 Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub txtStopScreensaverTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStopScreensaverTime.Validating

        Dim lTimeout As Integer
        Dim lString As String

        ' These are the same three checks as txtTimeout_Validating, applied to the screensaver
        ' time.
        lString = txtStopScreensaverTime.Text

        If Not IsNumeric(lString) Then
            e.Cancel = True
            Exit Sub
        End If

        Try
            lTimeout = Integer.Parse(lString)
        Catch lEx As Exception
            e.Cancel = True
            Exit Sub
        End Try

        If lTimeout < 0 Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click

        Try

            ' The test reads the current radio buttons and path text rather than mSettings, so a
            ' sound can be tried before OK is clicked.
            If rbtNoSound.Checked Then
                'Nope we have silent...
                MsgBox("Silence!")
            End If

            If rbtBeep.Checked Then
                SoundNotification.PlayBeep()
            End If

            If rbtSystemSound.Checked Then
                SoundNotification.PlaySystemSound()
            End If

            If rbtCustomSound.Checked Then
                ' An empty path gets a prompt instead of a call to PlayCustomSound.
                If String.IsNullOrEmpty(txtCustomSound.Text) = True Then
                    MsgBox("Please select a wav-file")
                Else
                    SoundNotification.PlayCustomSound(txtCustomSound.Text)
                End If
            End If

        Catch lEx As Exception
            ' An exception from any sound call is shown with the form's full type name and this
            ' method's name, e.g. "...frmOptions.cmdTest_Click: <message>".
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, lEx.Message))
        End Try

    End Sub

End Class
