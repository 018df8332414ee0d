' Loads and saves the monitoring configuration as an XML file at a location fixed by the
' constructor. GetAll opens the file through OpenXMLFile, starts from fixed defaults, overrides
' them from the attributes of the first Settings element, and builds one FolderMonitor per Monitor
' element, handing each the repository's notifier, display status and logger and the one Settings
' object built during that load. Save rebuilds a complete document from a Monitoring object and
' overwrites the file. Reading failures are reported in a message box and turned into an empty
' result, while Save lets its exceptions reach the caller.
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports ElraVan.FolderMonitor.Log

Public Class MonitoringXMLRepository
    Implements IMonitoringRepository

    ''' <summary>
    ''' Collaborators passed unchanged to every FolderMonitor that GetAll creates; the repository
    ''' itself does not call them.
    ''' </summary>
    Private ReadOnly mNotifier As INotifier
    Private ReadOnly mDisplayStatus As IDisplayStatus
    Private ReadOnly mLogger As ILogger
    ''' <summary>
    ''' Full path of the XML file read by OpenXMLFile and written by Save; it is set once in the
    ''' constructor.
    ''' </summary>
    Private ReadOnly mSettingsLocation As String = String.Empty

    Public Const cCompany As String = "ElraVan"
    Public Const cApplication As String = "FolderMonitor"
    Public Const cFile As String = "FolderMonitor.xml"
    ''' <summary>
    ''' Element and attribute names of the file format, shared by GetAll and Save; renaming one
    ''' means existing files lose that value on the next load, which then falls back to its default.
    ''' </summary>
    Public Const cSettings As String = "Settings"
    Public Const cCreated As String = "Created"
    Public Const cChanged As String = "Changed"
    Public Const cRenamed As String = "Renamed"
    Public Const cDeleted As String = "Deleted"
    Public Const cVisibleNotificationType As String = "VisibleNotificationType"
    ''' <summary>
    ''' Stored text for each enum value; on load a value not matching any of these is ignored and
    ''' the default stays in place.
    ''' </summary>
    Public Const cVisibleNotificationTypeNoVisible As String = "NoVisibleNotification"
    Public Const cVisibleNotificationTypeLogWindow As String = "LogWindow"
    Public Const cSoundType As String = "SoundType"
    Public Const cSoundTypeNoSound As String = "SoundTypeNoSound"
    Public Const cSoundTypeBeep As String = "SoundTypeBeep"
    Public Const cSoundTypeSystemSound As String = "SoundTypeSystemSound"
    Public Const cSoundTypeCustomSound As String = "SoundTypeCustomSound"
    Public Const cCustomSound As String = "CustomSound"
    Public Const cCommand As String = "Command"
    Public Const cArgument As String = "Argument"
    Public Const cMonitors As String = "Monitors"
    Public Const cMonitor As String = "Monitor"
    Public Const cPath As String = "Path"
    Public Const cIncludeSubdirectories As String = "IncludeSubdirectories"
    Public Const cEventTimeout As String = "EventTimeout"
    Public Const cStopScreensaver As String = "StopScreensaver"
    Public Const cStopScreensaverTime As String = "StopScreensaverTime"

    ''' <summary>
    ''' Rejects missing dependencies up front; an empty settings location is reported with
    ''' ArgumentNullException just like Nothing.
    ''' </summary>
    Public Sub New(ByVal pNotifier As INotifier, _
                   ByVal pDisplayStatus As IDisplayStatus, _
                   ByVal pLogger As ILogger, _
                   ByVal pSettingsLocation As String)

        If pNotifier Is Nothing Then
            Throw New ArgumentNullException("pNotifier")
        End If
        If pDisplayStatus Is Nothing Then
            Throw New ArgumentNullException("pDisplayStatus")
        End If
        If pLogger Is Nothing Then
            Throw New ArgumentNullException("pLogger")
        End If
        If String.IsNullOrEmpty(pSettingsLocation) Then
            Throw New ArgumentNullException("pSettingsLocation")
        End If

        mNotifier = pNotifier
        mDisplayStatus = pDisplayStatus
        mLogger = pLogger
        mSettingsLocation = pSettingsLocation
    End Sub

    ''' <summary>
    ''' Builds the Monitoring in three steps: defaults, overrides from the Settings element, then
    ''' monitors from the Monitors element. Any exception, for example Boolean.Parse on a value such
    ''' as "yes", discards everything read so far and yields an empty monitor list with a fresh
    ''' Settings.
    ''' </summary>
    Public Function GetAll() As Monitoring Implements IMonitoringRepository.GetAll

        Try
            ' file
            Dim lSettings As New Settings
            Dim lMonitors As IList(Of IMonitor) = New List(Of IMonitor)
            Dim lDocument As XmlDocument = OpenXMLFile()

            ' These defaults apply when the file or an attribute is absent; a bare new Settings
            ' would instead have every event flag off and no visible notification. EventTimeOut
            ' and Argument are not set here, so they keep what the Settings class starts with.
            With lSettings
                .Created = True
                .Changed = True
                .Deleted = True
                .Renamed = True
                .VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow
                .SoundType = Settings.SoundTypes.cDefaultSystemSound
                .CustomSound = String.Empty
                .Command = String.Empty
                .StopScreensaver = True
                .StopScreensaverTime = 0
            End With

            ' Item(0) takes the first element with this name anywhere in the document and is
            ' Nothing when there is none, as with the empty document returned for a missing file.
            Dim lSettingsElement As XmlElement = lDocument.GetElementsByTagName(cSettings).Item(0)
            If Not lSettingsElement Is Nothing Then
                With lSettingsElement
                    ' Boolean.Parse reads back the "True"/"False" text that Save writes; any other
                    ' text throws and ends the whole load in the Catch below.
                    If .HasAttribute(cCreated) Then
                        lSettings.Created = Boolean.Parse(.GetAttribute(cCreated))
                    End If
                    If .HasAttribute(cChanged) Then
                        lSettings.Changed = Boolean.Parse(.GetAttribute(cChanged))
                    End If
                    If .HasAttribute(cDeleted) Then
                        lSettings.Deleted = Boolean.Parse(.GetAttribute(cDeleted))
                    End If
                    If .HasAttribute(cRenamed) Then
                        lSettings.Renamed = Boolean.Parse(.GetAttribute(cRenamed))
                    End If
                    If .HasAttribute(cVisibleNotificationType) Then
                        Dim lVisibleNotificationType As String = .GetAttribute(cVisibleNotificationType)
                        ' Only the two known strings change the value; anything else leaves the
                        ' LogWindow default.
                        If lVisibleNotificationType = cVisibleNotificationTypeNoVisible Then
                            lSettings.VisibleNotificationType = Settings.VisibleNotificationTypes.cNoVisible
                        ElseIf lVisibleNotificationType = cVisibleNotificationTypeLogWindow Then
                            lSettings.VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow
                        End If
                    End If
                    If .HasAttribute(cSoundType) Then
                        Dim lSoundType As String = .GetAttribute(cSoundType)
                        ' Four recognised strings map to the four enum members; unknown text keeps
                        ' the default system sound.
                        If lSoundType = cSoundTypeNoSound Then
                            lSettings.SoundType = Settings.SoundTypes.cNoSound
                        ElseIf lSoundType = cSoundTypeBeep Then
                            lSettings.SoundType = Settings.SoundTypes.cBeep
                        ElseIf lSoundType = cSoundTypeSystemSound Then
                            lSettings.SoundType = Settings.SoundTypes.cDefaultSystemSound
                        ElseIf lSoundType = cSoundTypeCustomSound Then
                            lSettings.SoundType = Settings.SoundTypes.cCustomSound
                        End If
                    End If
                    If .HasAttribute(cCustomSound) Then
                        lSettings.CustomSound = .GetAttribute(cCustomSound)
                    End If
                    If .HasAttribute(cCommand) Then
                        lSettings.Command = .GetAttribute(cCommand)
                    End If
                    If .HasAttribute(cArgument) Then
                        lSettings.Argument = .GetAttribute(cArgument)
                    End If
                    If .HasAttribute(cEventTimeout) Then
                        ' The EventTimeOut setter drops negative numbers, so "-2" leaves the
                        ' timeout at 3; non-numeric text throws and aborts the load.
                        lSettings.EventTimeOut = Integer.Parse(.GetAttribute(cEventTimeout))
                    End If
                    If .HasAttribute(cStopScreensaver) Then
                        lSettings.StopScreensaver = Boolean.Parse(.GetAttribute(cStopScreensaver))
                    End If
                    If .HasAttribute(cStopScreensaverTime) Then
                        lSettings.StopScreensaverTime = Integer.Parse(.GetAttribute(cStopScreensaverTime))
                    End If
                End With
            End If

            Dim lMonitorsElement As XmlElement = lDocument.GetElementsByTagName(cMonitors).Item(0)
            If Not lMonitorsElement Is Nothing Then
                ' GetElementsByTagName searches all descendants, so Monitor elements nested deeper
                ' are picked up as well. A Monitor without IncludeSubdirectories is treated as
                ' recursive.
                For Each lMonitorElement As XmlElement In lMonitorsElement.GetElementsByTagName(cMonitor)
                    Dim lPath As String = lMonitorElement.GetAttribute(cPath)
                    Dim lIncludeSubdirectories As Boolean = True
                    If lMonitorElement.HasAttribute(cIncludeSubdirectories) Then
                        lIncludeSubdirectories = Boolean.Parse(lMonitorElement.GetAttribute(cIncludeSubdirectories))
                    End If
                    ' Every monitor receives the same Settings instance built above.
                    Dim lMonitor As IMonitor = New FolderMonitor(mNotifier, mDisplayStatus, mLogger, lPath, lIncludeSubdirectories, lSettings)
                    lMonitors.Add(lMonitor)
                Next
            End If

            Return New Monitoring(lMonitors, lSettings)

        Catch p_Exception As Exception
            ' The error goes to a message box, not the logger, and the method still returns a
            ' usable but empty Monitoring.
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, MethodBase.GetCurrentMethod().Name, p_Exception.Message))

            Return New Monitoring(New List(Of IMonitor), New Settings)
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty document both when the file does not exist and when loading fails, so
    ''' GetAll sees no elements and falls back to defaults instead of getting an exception from
    ''' here.
    ''' </summary>
    Private Function OpenXMLFile() As XmlDocument
        Try
            Dim lFile As String = SettingsLocation
            Dim lXMLDocument As XmlDocument = New XmlDocument

            Dim lInfo As New FileInfo(lFile)

            If lInfo.Exists = False Then
                Return New XmlDocument
            End If

            ' With no resolver, Load does not fetch external resources such as DTDs referenced by
            ' the file.
            lXMLDocument.XmlResolver = Nothing
            lXMLDocument.Load(lFile)

            ' Return
            Return lXMLDocument

        Catch p_Exception As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, MethodBase.GetCurrentMethod().Name, p_Exception.Message))

            Return New XmlDocument
        End Try
    End Function

    ''' <summary>
    ''' Builds the whole document in memory before opening the file, so an unknown enum value throws
    ''' before the existing file is touched. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Public Sub Save(ByVal pMonitoring As Monitoring) Implements IMonitoringRepository.Save
        Dim lXMLDoc As New XmlDocument

        ' Root element holding Settings and then Monitors; GetAll finds both by name, not by
        ' position.
        Dim lApplicationElement As XmlElement = lXMLDoc.CreateElement(cApplication)
        lXMLDoc.AppendChild(lApplicationElement)

        Dim lSettingsElement As XmlElement = lXMLDoc.CreateElement(cSettings)
        lApplicationElement.AppendChild(lSettingsElement)

        ' Boolean.ToString writes "True" or "False", which Boolean.Parse in GetAll accepts.
        lSettingsElement.SetAttribute(cCreated, pMonitoring.Settings.Created.ToString)
        lSettingsElement.SetAttribute(cChanged, pMonitoring.Settings.Changed.ToString)
        lSettingsElement.SetAttribute(cDeleted, pMonitoring.Settings.Deleted.ToString)
        lSettingsElement.SetAttribute(cRenamed, pMonitoring.Settings.Renamed.ToString)
        ' Each enum member maps to the same string GetAll recognises; a new member needs a branch
        ' here and in GetAll, or Save throws.
        Select Case pMonitoring.Settings.VisibleNotificationType
            Case Settings.VisibleNotificationTypes.cNoVisible
                lSettingsElement.SetAttribute(cVisibleNotificationType, cVisibleNotificationTypeNoVisible)
            Case Settings.VisibleNotificationTypes.cLogWindow
                lSettingsElement.SetAttribute(cVisibleNotificationType, cVisibleNotificationTypeLogWindow)
            Case Else
                Throw New NotImplementedException(String.Format("Unknown SoundType: {0}", pMonitoring.Settings.VisibleNotificationType))
        End Select
        Select Case pMonitoring.Settings.SoundType
            Case Settings.SoundTypes.cNoSound
                lSettingsElement.SetAttribute(cSoundType, cSoundTypeNoSound)
            Case Settings.SoundTypes.cBeep
                lSettingsElement.SetAttribute(cSoundType, cSoundTypeBeep)
            Case Settings.SoundTypes.cDefaultSystemSound
                lSettingsElement.SetAttribute(cSoundType, cSoundTypeSystemSound)
            Case Settings.SoundTypes.cCustomSound
                lSettingsElement.SetAttribute(cSoundType, cSoundTypeCustomSound)
            Case Else
                Throw New NotImplementedException(String.Format("Unknown SoundType: {0}", pMonitoring.Settings.SoundType))
        End Select
        lSettingsElement.SetAttribute(cCustomSound, pMonitoring.Settings.CustomSound)
        lSettingsElement.SetAttribute(cCommand, pMonitoring.Settings.Command)
        lSettingsElement.SetAttribute(cArgument, pMonitoring.Settings.Argument)
        ' Integers are written with ToString and read back with Integer.Parse.
        lSettingsElement.SetAttribute(cEventTimeout, pMonitoring.Settings.EventTimeOut.ToString)
        lSettingsElement.SetAttribute(cStopScreensaver, pMonitoring.Settings.StopScreensaver.ToString)
        lSettingsElement.SetAttribute(cStopScreensaverTime, pMonitoring.Settings.StopScreensaverTime.ToString)

        Dim lMonitorsElement As XmlElement = lXMLDoc.CreateElement(cMonitors)
        lApplicationElement.AppendChild(lMonitorsElement)

        For Each lMonitor As IMonitor In pMonitoring.Monitors
            Dim lMonitorElement As XmlElement = lXMLDoc.CreateElement(cMonitor)
            ' GetAll passes this attribute to FolderMonitor as the folder path, so a round trip
            ' relies on GetMonitorInformation returning that path.
            lMonitorElement.SetAttribute(cPath, lMonitor.GetMonitorInformation)
            lMonitorElement.SetAttribute(cIncludeSubdirectories, lMonitor.IsRecursive.ToString)
            lMonitorsElement.AppendChild(lMonitorElement)
        Next

        ' storage
        Dim lFile As String = SettingsLocation
        ' Constructing the writer creates or overwrites the file; the Finally closes it even when
        ' writing the document fails.
        Dim lWriter As New XmlTextWriter(lFile, Encoding.UTF8)
        Try
            lXMLDoc.Save(lWriter)
        Finally
            lWriter.Close()
        End Try

        ' Clears the in-memory document once it has been written.
        lXMLDoc.RemoveAll()
    End Sub

    Public ReadOnly Property SettingsLocation As String Implements IMonitoringRepository.SettingsLocation
        Get
            Return mSettingsLocation
        End Get
    End Property

End Class
