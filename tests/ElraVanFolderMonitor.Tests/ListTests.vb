Imports System.Reflection

''' <summary>
''' Adding monitors, their options and the list menu, each change saved.
''' </summary>
Public Class ListTests
    ''' <summary>
    ''' Types a path into the path prompt and confirms it.
    ''' </summary>
    Private Class Typing
        Private ReadOnly _text As String

        Public Sub New(text As String)
            _text = text
        End Sub

        ''' <summary>
        ''' A dialog without a text box is left untouched. Otherwise the first text box gets the
        ''' text and the dialog's AcceptButton confirms it, the same as pressing Enter.
        ''' </summary>
        Public Sub Enter(dialog As Form)
            Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
            If box Is Nothing Then Return
            box.Text = _text
            dialog.AcceptButton.PerformClick()
        End Sub
    End Class

    Private Shared Function ListedPaths(program As Program) As String()
        ' Column 0 holds each monitor's path, so this gives the list's paths in their displayed
        ' order.
        Return program.Form.lvwMonitors.Items.Cast(Of ListViewItem).Select(Function(x) x.Text).ToArray()
    End Function

    <Fact>
    Public Sub AddPathAndADropAddMonitorsAndSaveTheList()
        Dim program As New Program(Quiet)
        Dim typed = NewFolder()
        Dim dropped = NewFolder()
        Dim missing = Path.Combine(typed, "missing")
        Dim messages As New List(Of String)
        ' Of the three entries, only the existing folder is added. The blank one adds nothing and
        ' raises no message. The folder that does not exist gets the single "Please select a valid
        ' path!", which comes after the third prompt.
        For Each entry In {typed, " ", missing}
            messages.AddRange(Answer(Sub() program.Form.mnuMonitorsAddPath.PerformClick(),
                                     AddressOf New Typing(entry).Enter))
        Next
        ' The drop handler is private, so it is called through reflection. The DragEventArgs
        ' carries a FileDrop data object holding the one folder path, with Link as the allowed and
        ' current effect.
        Dim drop = GetType(frmMain).GetMethod("lvwMonitors_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        drop.Invoke(program.Form, {program.Form.lvwMonitors, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {dropped}), 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link)})

        Assert.Equal({"Enter path", "Enter path", "Enter path", "Please select a valid path!"}, messages)
        ' Added monitors follow the watched folder in the order they were added, and every one is
        ' active and written to the config file.
        Assert.Equal({program.Watched, typed, dropped}, ListedPaths(program))
        Dim saved = File.ReadAllText(program.ConfigFile)
        Assert.Contains($"Path=""{typed}""", saved)
        Assert.Contains($"Path=""{dropped}""", saved)
        Assert.True(program.Monitors.All(Function(x) x.IsActive))
        program.Close()
    End Sub

    <Fact>
    Public Sub MonitorOptionsAreSavedOnOK()
        Dim program As New Program(Quiet)
        program.SelectWatched()
        Answer(Sub() program.Form.mnuMonitorsOptions.PerformClick(),
               Sub(dialog)
                   Dim options = CType(dialog, Persistance.frmMonitorOptions)
                   options.txtDescription.Text = "Documents"
                   options.chkDeleted.Checked = False
                   options.txtCommand.Text = "touch"
                   options.txtArguments.Text = "/tmp/x"
                   options.txtDelay.Text = "4"
                   options.chkUseShellExecute.Checked = False
                   options.txtTimeout.Text = "9"
                   options.cboRegExInclude.Text = "(?i)\.txt$"
                   options.cboRegExExclude.Text = "^~"
                   options.cmdOK.PerformClick()
               End Sub)

        ' Sub item 3 is the description column, so the row shows the new description as soon as OK
        ' is clicked.
        Assert.Equal("Documents", program.Form.lvwMonitors.Items(0).SubItems(3).Text)
        Dim saved = File.ReadAllText(program.ConfigFile)
        ' Each box maps to its own attribute name: the arguments box to Argument, the delay to
        ' CommandDelay and the timeout to EventTimeout.
        For Each attribute In {"Description=""Documents""", "Deleted=""False""", "Command=""touch""", "Argument=""/tmp/x""", "CommandDelay=""4""", "UseShellExecute=""False""", "EventTimeout=""9""", "RegExInclude=""(?i)\.txt$""", "RegExExclude=""^~"""}
            Assert.Contains(attribute, saved)
        Next
        program.Close()
    End Sub

    <Fact>
    Public Sub TheListMenuDeactivatesActivatesOpensSetsRecursiveRemovesAndSorts()
        Dim program As New Program(Quiet)
        Dim other = NewFolder()
        Answer(Sub() program.Form.mnuMonitorsAddPath.PerformClick(), AddressOf New Typing(other).Enter)
        Dim monitor = program.Monitors.First()
        ' Joins the watched row's sub items with "|": path, include subdirectories, active,
        ' description. For example, "path|True|False|" after deactivating.
        Dim state = Function() String.Join("|", program.Form.lvwMonitors.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = program.Watched).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))

        program.SelectWatched()
        program.Form.mnuMonitorsDeactivate.PerformClick()
        Assert.False(monitor.IsActive)
        Assert.Equal($"{program.Watched}|True|False|", state())
        program.SelectWatched()
        program.Form.mnuMonitorsActivate.PerformClick()
        Assert.Equal($"{program.Watched}|True|True|", state())
        program.SelectWatched()
        ' Recursive toggles the second column from True to False and saves
        ' IncludeSubdirectories="False" for that path.
        program.Form.mnuMonitorsRecursive.PerformClick()
        Assert.Equal($"{program.Watched}|False|True|", state())
        Assert.Contains($"Path=""{program.Watched}"" IncludeSubdirectories=""False""", File.ReadAllText(program.ConfigFile))
        program.SelectWatched()
        program.Form.mnuMonitorsOpen.PerformClick()
        Assert.True(Pump(Function() OpenedPaths().Contains(program.Watched)))

        ' The expected order uses the current culture's comparison, the same one String.Compare
        ' uses in the sorter. The first click on column 0 sorts ascending and the second click
        ' reverses it.
        Dim byPath = {program.Watched, other}.OrderBy(Function(x) x, StringComparer.CurrentCulture).ToArray()
        ClickColumn(program.Form.lvwMonitors, 0)
        Assert.Equal(byPath, ListedPaths(program))
        ClickColumn(program.Form.lvwMonitors, 0)
        Assert.Equal(byPath.Reverse(), ListedPaths(program))

        program.SelectWatched()
        ' Removing drops the row and the config entry, and also deactivates the removed monitor.
        program.Form.mnuMonitorsRemove.PerformClick()
        Assert.Equal({other}, ListedPaths(program))
        Assert.DoesNotContain($"Path=""{program.Watched}""", File.ReadAllText(program.ConfigFile))
        Assert.False(monitor.IsActive)
        program.Close()
    End Sub
End Class
