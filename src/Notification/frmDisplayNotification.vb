' Shows file events as rows in a list window that stays alive between uses. Events from any thread
' are marshalled to the UI thread, added with the event kept in the row's Tag, and the window is
' raised and flashed. A user close only hides the window and clears its rows. A one-second timer,
' started with each shown event, keeps cancelling the screensaver while the last event is younger
' than the configured number of minutes. A double-click or the menu opens the folder of the
' selected row's event.
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Persistance
Imports ElraVan.FolderMonitor.Commands

Namespace Notification
Public Partial Class frmDisplayNotification
    Implements IVisualNotifier

    Private ReadOnly mSettings As Settings
    ''' <summary>
    ''' The most recent event shown. DisplayLastEvent replays it, and the timer measures the
    ''' screensaver window from its TimeStamp. Closing clears only the rows, so this survives a
    ''' close.
    ''' </summary>
    Private mLastEvent As EventInformation
    Private ReadOnly mLogger As ILogger
    Private ReadOnly mCancelScreensaver As ICancelScreensaver
    Private WithEvents mTimer As Windows.Forms.Timer

#Region "Initialization and unloading"
    Public Sub New(pSettings As Settings, pLogger As ILogger, pCancelScreensaver As ICancelScreensaver)
        InitializeComponent()

        mSettings = pSettings
        mLogger = pLogger
        mCancelScreensaver = pCancelScreensaver
        ' Once started, the timer ticks each second until the form is closed or hidden with the
        ' button.
        mTimer = New Windows.Forms.Timer
        mTimer.Interval = 1000
    End Sub

    Private Sub frmDisplayNotification_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load, close, the button and DisplayEventDelegate all lock this same control object
        ' before touching the rows.
        SyncLock lvwNotifications
            InitListView(lvwNotifications)
        End SyncLock
    End Sub

    Private Sub frmDisplayNotification_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SyncLock lvwNotifications
            ' Cancelling a user's close keeps the form alive, so later events can reuse it. Closing
            ' only clears the rows, stops the timer and hides it. Application exit and Windows
            ' shutdown close it.
            e.Cancel = (e.CloseReason = CloseReason.UserClosing)
            lvwNotifications.Items.Clear()
            mTimer.Stop()
            Me.Hide()
        End SyncLock
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        SyncLock lvwNotifications
            lvwNotifications.Items.Clear()
            mTimer.Stop()
            Me.Hide()
        End SyncLock
    End Sub

    Private Sub lvwNotifications_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles lvwNotifications.MouseDoubleClick
        ' GetSelectedEvent returns Nothing when no row is selected, so in that case the command
        ' receives Nothing.
        Dim lOpenEventFolderCommand As New OpenEventFolderCommand(GetSelectedEvent)
        lOpenEventFolderCommand.Execute()
    End Sub
#End Region

    Public Sub DisplayEvent(eventInformation As EventInformation) Implements IVisualNotifier.DisplayEvent
        Try
            ' Invoke blocks the calling thread until DisplayEventDelegate has finished on the UI
            ' thread.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() Me.DisplayEventDelegate(eventInformation))
            Else
                DisplayEventDelegate(eventInformation)
            End If
        Catch ex As Exception
            mLogger.Log(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Sub DisplayEventDelegate(eventInformation As EventInformation)
        Try
            ' A null event is ignored before the window is shown, so nothing is raised or flashed
            ' for it.
            If eventInformation Is Nothing Then Exit Sub

            SyncLock lvwNotifications
                ' Show comes first so that a hidden window reappears before the row is added.
                Me.Show()

                AddListViewRow(lvwNotifications, eventInformation)

                mLastEvent = eventInformation
                Me.Focus()
                Windows.Forms.Application.DoEvents()
                Me.BringToFront()
                ' Setting TopMost to True and then back to False, with DoEvents between, lifts the
                ' window above others once without leaving it always on top.
                TopMost = True
                API.FlashWindow.FlashBegin(Me)
                Windows.Forms.Application.DoEvents()
                TopMost = False
                ' Each event restarts the timer. The screensaver period is measured from
                ' mLastEvent's TimeStamp, not from when the timer started.
                Me.mTimer.Start()
            End SyncLock
        Catch ex As Exception
            ' Logging failures are swallowed, so no exception leaves this method through Invoke.
            Try
                mLogger.Log(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
            Catch ex1 As Exception
            End Try
        End Try
    End Sub

    Public Sub DisplayLastEvent() Implements IVisualNotifier.DisplayLastEvent
        ' This goes through DisplayEvent, so the replayed event is added as a new row even if it
        ' is already listed, and the timer restarts.
        If mLastEvent IsNot Nothing Then DisplayEvent(mLastEvent)
    End Sub

#Region "ListView functions"
    Private Sub InitListView(pLvw As Windows.Forms.ListView)
        Dim lColumHeaderDate As New Windows.Forms.ColumnHeader
        Dim lColumHeaderPath As New Windows.Forms.ColumnHeader
        Dim lColumHeaderName As New Windows.Forms.ColumnHeader
        Dim lColumHeaderNewName As New Windows.Forms.ColumnHeader
        Dim lColumHeaderAction As New Windows.Forms.ColumnHeader

        Try
            With pLvw
                ' Clear removes columns as well as items, so running this again does not duplicate
                ' the headers.
                .Clear()
                .View = Windows.Forms.View.Details
                .FullRowSelect = True
                .Columns.AddRange(New Windows.Forms.ColumnHeader() _
                                        {lColumHeaderDate, lColumHeaderPath, lColumHeaderName, lColumHeaderNewName, lColumHeaderAction})
                lColumHeaderDate.Text = "Date"
                lColumHeaderDate.Width = 120
                lColumHeaderPath.Text = "Path"
                lColumHeaderPath.Width = 150
                lColumHeaderName.Text = "Name"
                lColumHeaderName.Width = 190
                lColumHeaderNewName.Text = "NewName"
                lColumHeaderNewName.Width = 190
                lColumHeaderAction.Text = "Action"
                lColumHeaderAction.Width = 70
            End With
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Sub AddListViewRow(pLvw As Windows.Forms.ListView, pEventInformation As EventInformation)
        Try
            If pEventInformation Is Nothing Then Exit Sub
            Dim lstViewItem As Windows.Forms.ListViewItem

            With pEventInformation
                Dim lAction As String
                ' Known lower-case action words get a capitalised label, for example "renamed"
                ' becomes "Renamed". Any other value is shown as it arrives.
                Select Case .Action
                    Case "created"
                        lAction = "Created"
                    Case "deleted"
                        lAction = "Deleted"
                    Case "modified"
                        lAction = "Modified"
                    Case "renamed"
                        lAction = "Renamed"
                    Case Else
                        lAction = .Action
                End Select
                ' Cells follow the header order from InitListView. File2 fills the NewName column.
                lstViewItem = New Windows.Forms.ListViewItem(New String() {.TimeStamp.ToString, .Path, .File, .File2, lAction})
            End With

            ' Tag keeps the whole event so that GetSelectedEvent can return it from a selected
            ' row.
            lstViewItem.Tag = pEventInformation
            pLvw.Items.Add(lstViewItem)
            lstViewItem.EnsureVisible()
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Sub lvwNotifications_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwNotifications.ColumnClick
        Try
            ' The first click on a column sorts ascending and the second sorts descending, then
            ' the toggle resets.
            Static sSortIndex As Integer = -1
            Me.Cursor = Cursors.WaitCursor

            Dim lSorter As Common.ListViewSorter
            ' The Date column is compared as dates, the others as text.
            Dim lSortType As Common.ListViewSorter.SortType = If(e.Column = 0, Common.ListViewSorter.SortType.StDate, Common.ListViewSorter.SortType.StString)
            ' Example: clicking Path (1) while sSortIndex is -1 sorts ascending and stores 1.
            ' Clicking Path again sorts descending and resets to -1, so a third click sorts
            ' ascending again. Clicking Name (2) in between starts over at ascending.
            If sSortIndex = e.Column Then
                lSorter = New Common.ListViewSorter(e.Column, Common.ListViewSorter.SortOrder.SoDescending, lSortType)
                sSortIndex = -1
            Else
                lSorter = New Common.ListViewSorter(e.Column, Common.ListViewSorter.SortOrder.SoAscending, lSortType)
                sSortIndex = e.Column
            End If
            ' Assigning a new sorter makes the ListView re-sort its items at once.
            lvwNotifications.ListViewItemSorter = lSorter
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mnuEventOpen_Click(sender As Object, e As EventArgs) Handles mnuEventOpen.Click
        Dim lOpenEventFolderCommand As New OpenEventFolderCommand(GetSelectedEvent)
        lOpenEventFolderCommand.Execute()
    End Sub

    Private Function GetSelectedEvent() As EventInformation
        If lvwNotifications.SelectedItems.Count = 0 Then Return Nothing
        ' Only the first selected row counts. The cast returns the event that AddListViewRow
        ' stored in Tag.
        Return CType(lvwNotifications.SelectedItems(0).Tag, EventInformation)
    End Function
#End Region

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        ' Any exception in a tick is swallowed, so the timer keeps running.
        Try
            If mLastEvent IsNot Nothing Then
                ' Example: with StopScreensaverTime 5 and an event at 10:00, every tick until
                ' 10:05 cancels the screensaver. After that the timer keeps ticking but does
                ' nothing until a newer event arrives.
                If mLastEvent.TimeStamp.AddMinutes(mSettings.StopScreensaverTime) > Now Then
                    mCancelScreensaver.CancelScreensaver()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
