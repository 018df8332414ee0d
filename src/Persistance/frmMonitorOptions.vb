' A modal dialog that edits one MonitorSettings object in place. Load copies each saved setting
' into its control and offers sample filename patterns in both regex boxes. OK writes every
' control back into that same object and returns DialogResult.OK, so the caller sees the changes
' without a copy being handed back. Cancel writes nothing. The Validating handlers hold focus in
' the delay and timeout boxes until each holds a non-negative integer, turning a blank box into
' "0".
Imports ElraVan.FolderMonitor.Log

Namespace Persistance
Public Class frmMonitorOptions

#Region " Private variables "

    ' ----------------------------------------------------------------------
    Private ReadOnly _monitorSettings As MonitorSettings
    Private _logger As ILogger

#End Region

    ''' <summary>
    ''' pFolder is used only for the window title; the settings object is kept by reference and
    ''' edited directly.
    ''' </summary>
    Public Sub New(pMonitorSettings As MonitorSettings, pLogger As ILogger, pFolder As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _monitorSettings = pMonitorSettings
        _logger = pLogger

        ' A folder of "C:\Temp" gives the title "Options for C:\Temp".
        Me.Text = $"Options for {pFolder}"

    End Sub

    ' ----------------------------------------------------------------------
    Private Sub frmMonitorOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Init the GUI to saved values
        Me.txtDescription.Text = _monitorSettings.Description
        Me.chkCreated.Checked = _monitorSettings.Created
        Me.chkChanged.Checked = _monitorSettings.Changed
        Me.chkRenamed.Checked = _monitorSettings.Renamed
        Me.chkDeleted.Checked = _monitorSettings.Deleted

        Me.txtCommand.Text = _monitorSettings.Command
        Me.txtArguments.Text = _monitorSettings.Argument
        Me.txtDelay.Text = _monitorSettings.Delay.ToString
        Me.chkUseShellExecute.Checked = _monitorSettings.UseShellExecute

        Me.txtTimeout.Text = _monitorSettings.EventTimeOut.ToString

        ' The "(?i)" prefix makes a pattern case-insensitive, so "(?i)\.txt$" matches "NOTES.TXT".
        ' The anchors pin a pattern to the end ($) or the start (^) of the name.
        With Me.cboRegExInclude
            .Items.Add("(?i)\.(doc|docx)$")
            .Items.Add("(?i)\.(xls|xlsx)$")
            .Items.Add("(?i)\.(jpg|jpeg)$")
            .Items.Add("(?i)\.(avi|mpg|mpeg|mkv)$")
            .Items.Add("(?i)\.bat$")
            .Items.Add("(?i)\.mp3$")
            .Items.Add("(?i)\.txt$")
            .Items.Add("(?i)^Backup of")
            ' Text is set instead of SelectedItem so that a saved pattern is shown as typed, even
            ' one that is not among the suggestions.
            Me.cboRegExInclude.Text = _monitorSettings.RegExInclude
        End With

        With Me.cboRegExExclude
            .Items.Add("(?i)\.(doc|docx)$")
            .Items.Add("(?i)\.(xls|xlsx)$")
            .Items.Add("(?i)\.(jpg|jpeg)$")
            .Items.Add("(?i)\.(avi|mpg|mpeg|mkv)$")
            .Items.Add("(?i)\.bat$")
            .Items.Add("(?i)\.mp3$")
            .Items.Add("(?i)\.txt$")
            .Items.Add("(?i)^Backup of")
            Me.cboRegExExclude.Text = _monitorSettings.RegExExclude
        End With

    End Sub

    ' ----------------------------------------------------------------------
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' Update the settings and close the form
        _monitorSettings.Description = Me.txtDescription.Text
        _monitorSettings.Created = Me.chkCreated.Checked
        _monitorSettings.Changed = Me.chkChanged.Checked
        _monitorSettings.Renamed = Me.chkRenamed.Checked
        _monitorSettings.Deleted = Me.chkDeleted.Checked

        _monitorSettings.Command = Me.txtCommand.Text
        _monitorSettings.Argument = Me.txtArguments.Text
        ' This parse depends on txtDelay_Validating having accepted the box's contents.
        _monitorSettings.Delay = Integer.Parse(Me.txtDelay.Text)
        _monitorSettings.UseShellExecute = Me.chkUseShellExecute.Checked

        _monitorSettings.EventTimeOut = Integer.Parse(Me.txtTimeout.Text)

        _monitorSettings.RegExInclude = Me.cboRegExInclude.Text
        _monitorSettings.RegExExclude = Me.cboRegExExclude.Text

        ' Setting DialogResult closes a dialog shown with ShowDialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK

    End Sub

    ' ----------------------------------------------------------------------
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' Close the form and don't save any info
        Me.DialogResult = DialogResult.Cancel

    End Sub

    ' ----------------------------------------------------------------------
    Private Sub txtTimeout_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTimeout.Validating

        Dim str As String = Me.txtTimeout.Text
        ' A blank box is accepted and normalised to "0" rather than rejected.
        If String.IsNullOrWhiteSpace(str) Then
            Me.txtTimeout.Text = "0"
            Exit Sub
        End If
        ' IsNumeric is looser than Integer.Parse: "1.5" or "1e3" pass it but fail the parse below.
        ' Both checks are needed.
        If Not IsNumeric(str) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim i As Integer
        Try
            i = Integer.Parse(str)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try
        ' Setting e.Cancel keeps focus in the box, so a negative value such as "-5" cannot be left
        ' there.
        If i < 0 Then
            e.Cancel = True
        End If

    End Sub

    ' ----------------------------------------------------------------------
    Private Sub txtDelay_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDelay.Validating

        ' Applies the same rules as the timeout box: blank becomes "0", and non-integers and
        ' negatives are refused.
        Dim str As String = Me.txtDelay.Text
        If String.IsNullOrWhiteSpace(str) Then
            Me.txtDelay.Text = "0"
            Exit Sub
        End If
        If Not IsNumeric(str) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim i As Integer
        Try
            i = Integer.Parse(str)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try
        If i < 0 Then
            e.Cancel = True
        End If

    End Sub

End Class
End Namespace
