' Loads and saves the whole monitoring setup as one XML file at SettingsLocation. GetAll opens the
' file and reads the first Settings element both as the application settings and as defaults for
' every monitor. It then turns each Monitor element into a FolderMonitor whose own Settings child
' overrides those defaults; any failure is shown in a message box and yields an empty Monitoring.
' Save builds the reverse layout: an application root holding Settings and Monitors, with each
' Monitor carrying Path, IncludeSubdirectories and a full Settings child, written as tab-indented
' UTF-8.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports ElraVan.FolderMonitor.Filters
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Monitors
Imports ElraVan.FolderMonitor.Notification
Imports Microsoft.VisualBasic.FileIO


Namespace Persistance
	Public Class MonitoringXMLRepository
		Implements IMonitoringRepository

		Public Const CCompany As String = "ElraVan"
		Public Const CApplication As String = "FolderMonitor"
		Public Const CFile As String = "FolderMonitor.xml"

		''' <summary>
		''' Element and attribute names are shared by the reading and writing methods. Renaming one
		''' makes values in files already written invisible, so those values fall back to their
		''' defaults on the next load.
		''' </summary>
		Public Const CSettings As String = "Settings"
		Public Const CCreated As String = "Created"
		Public Const CChanged As String = "Changed"
		Public Const CRenamed As String = "Renamed"
		Public Const CDeleted As String = "Deleted"
		Public Const CVisibleNotificationType As String = "VisibleNotificationType"
        Public Const CVisibleNotificationTypeNoVisible As String = "NoVisibleNotification"
        Public Const CVisibleNotificationTypeLogWindow As String = "LogWindow"
        Public Const CVisibleNotificationTypeBalloonNotification As String = "BalloonNotification"
        Public Const CSoundType As String = "SoundType"
        Public Const CSoundTypeNoSound As String = "SoundTypeNoSound"
        Public Const CSoundTypeBeep As String = "SoundTypeBeep"
        Public Const CSoundTypeSystemSound As String = "SoundTypeSystemSound"
        Public Const CSoundTypeCustomSound As String = "SoundTypeCustomSound"
        Public Const CCustomSound As String = "CustomSound"
		Public Const CCommand As String = "Command"
		Public Const CArgument As String = "Argument"
		Public Const CDescription As String = "Description"
		Public Const CUseShellExecute As String = "UseShellExecute"
		Public Const CCommandDelay As String = "CommandDelay"

		Public Const CMonitors As String = "Monitors"
		Public Const CMonitor As String = "Monitor"
		Public Const CPath As String = "Path"
		Public Const CIncludeSubdirectories As String = "IncludeSubdirectories"
		Public Const CEventTimeout As String = "EventTimeout"
		Public Const CStopScreenSaver As String = "StopScreensaver"
		Public Const CStopScreenSaverTime As String = "StopScreensaverTime"
		Public Const CRegExInclude As String = "RegExInclude"
		Public Const CRegExExclude As String = "RegExExclude"


        ''' <summary>
        ''' These five values are handed unchanged to every FolderMonitor that GetMonitors builds.
        ''' </summary>
        Private ReadOnly _notifier As INotifier
		Private ReadOnly _displayStatus As IDisplayStatus
		Private ReadOnly _logger As ILogger
		Private ReadOnly _settingsLocation As String = String.Empty
		Private ReadOnly _quotePathInLog As Boolean

		''' <summary>
		''' Fails fast on a missing dependency. An empty settingsLocation is rejected with
		''' ArgumentNullException just like Nothing, since it is later used as a file path.
		''' </summary>
		Public Sub New(ByVal notifier As INotifier, ByVal displayStatus As IDisplayStatus, ByVal logger As ILogger, ByVal settingsLocation As String, ByVal quotePathInLog As Boolean)
			If notifier Is Nothing Then
				Throw New ArgumentNullException("notifier")
			End If
            If displayStatus Is Nothing Then
                Throw New ArgumentNullException("displayStatus")
            End If
            If logger Is Nothing Then
				Throw New ArgumentNullException("logger")
			End If
			If String.IsNullOrEmpty(settingsLocation) Then
				Throw New ArgumentNullException("settingsLocation")
			End If
			_notifier = notifier
            _displayStatus = displayStatus
            _logger = logger
			_settingsLocation = settingsLocation
			_quotePathInLog = quotePathInLog
		End Sub

		''' <summary>
		''' Parse errors, such as a Boolean attribute that is not True or False, are caught here.
		''' One bad value therefore discards the whole file and returns no monitors with a fresh
		''' Settings, whose properties keep their type defaults rather than the ones GetSettings
		''' applies.
		''' </summary>
		Public Function GetAll() As Monitoring Implements IMonitoringRepository.GetAll
			Try
				'Open Xml
                Dim xmlDocument As XmlDocument = OpenXMLFile()

                'Load XmlElement Settings
                Dim xleSettings As XmlElement = CType(xmlDocument.GetElementsByTagName(CSettings).Item(0), XmlElement)

                'Settings
                Dim settings As Settings = GetSettings(xleSettings)

                'MonitorSettings
                Dim monitorSettings As MonitorSettings = GetMonitorSettings(xleSettings, New MonitorSettings)

                'Monitors
                Dim xleMonitors As XmlElement = CType(xmlDocument.GetElementsByTagName(CMonitors).Item(0), XmlElement)
                ' GetElementsByTagName searches the whole document, so the Settings lookup above
                ' takes the first Settings element in document order; in the layout Save writes,
                ' that is the top-level one. When a tag is absent, Item(0) is Nothing (for
                ' example, in the empty document OpenXMLFile returns for a missing file), and each
                ' helper treats Nothing as use-the-defaults, giving no monitors.
                Dim monitors As IList(Of IMonitor) = GetMonitors(xleMonitors, monitorSettings)

                'Monitoring
                Return New Monitoring(monitors, settings)
            Catch ex As Exception
                ' MethodBase reports GetAll here, so the message names both this class and the
                ' method that failed.
                MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, MethodBase.GetCurrentMethod().Name, ex.Message))
                Return New Monitoring(New List(Of IMonitor), New Settings)
            End Try
        End Function

		''' <summary>
		''' Starts from fixed defaults (log window, default system sound, empty custom sound,
		''' screensaver stop on, time 0) and overrides only the attributes present on the element.
		''' </summary>
		Private Function GetSettings(xleSettings As XmlElement) As Settings
			Dim result As New Settings
            result.VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow
            result.SoundType = Settings.SoundTypes.cDefaultSystemSound
            result.CustomSound = String.Empty
			result.StopScreensaver = True
			result.StopScreensaverTime = 0


			If xleSettings IsNot Nothing Then										 'Settings

				If xleSettings.HasAttribute(CVisibleNotificationType) Then			 'Check if it has the attribute VisibleNotificationType
					Dim visibleNotificationType As String = xleSettings.GetAttribute(CVisibleNotificationType)
					' A value matching none of the cases leaves the default in place, so a
					' misspelt type reads as the log window instead of failing the load.
					Select Case visibleNotificationType
						Case CVisibleNotificationTypeNoVisible
                            result.VisibleNotificationType = Settings.VisibleNotificationTypes.cNoVisible
                        Case CVisibleNotificationTypeLogWindow
                            result.VisibleNotificationType = Settings.VisibleNotificationTypes.cLogWindow
                        Case CVisibleNotificationTypeBalloonNotification
                            result.VisibleNotificationType = Settings.VisibleNotificationTypes.cBalloonNotification
					End Select
				End If

                If xleSettings.HasAttribute(CSoundType) Then                         'checks if it has the attribute CSoundType
                    Dim soundType As String = xleSettings.GetAttribute(CSoundType)
                    ' As above, an unrecognised sound string keeps the default system sound.
                    Select Case soundType
                        Case CSoundTypeNoSound
                            result.SoundType = Settings.SoundTypes.cNoSound
                        Case CSoundTypeBeep
                            result.SoundType = Settings.SoundTypes.cBeep
                        Case CSoundTypeSystemSound
                            result.SoundType = Settings.SoundTypes.cDefaultSystemSound
                        Case CSoundTypeCustomSound
                            result.SoundType = Settings.SoundTypes.cCustomSound
                    End Select
                End If

	
                If xleSettings.HasAttribute(CCustomSound) Then						 'check if it has the attribute custom sound
                    result.CustomSound = xleSettings.GetAttribute(CCustomSound)
                End If

                If xleSettings.HasAttribute(CStopScreenSaver) Then
                    ' Boolean.Parse accepts True or False in any letter case and throws otherwise,
                    ' which GetAll catches; Integer.Parse below behaves the same way for
                    ' non-numeric text.
                    result.StopScreensaver = Boolean.Parse(xleSettings.GetAttribute(CStopScreenSaver))
                End If

                If xleSettings.HasAttribute(CStopScreenSaverTime) Then
                    result.StopScreensaverTime = Integer.Parse(xleSettings.GetAttribute(CStopScreenSaverTime))
                End If
			End If

			Return result
		End Function


		''' <summary>
		''' Builds one FolderMonitor per Monitor element found under the Monitors element, in
		''' document order. A Monitor without a Path attribute gets an empty path, because
		''' GetAttribute returns an empty string for an absent attribute.
		''' </summary>
		Private Function GetMonitors(xleMonitors As XmlElement, oldVersionMonitorSettings As MonitorSettings) As IList(Of IMonitor)
			Dim result As IList(Of IMonitor) = New List(Of IMonitor)					' create result list
			If xleMonitors IsNot Nothing Then														' check if xleMonitors is not nothing
				For Each xleMonitor As XmlElement In xleMonitors.GetElementsByTagName(CMonitor)				' loop trought all monitor tag elemts
					Dim path As String = xleMonitor.GetAttribute(CPath)											' lades path atribute uit de xml
					Dim includeSubdirectories As Boolean = True

					If xleMonitor.HasAttribute(CIncludeSubdirectories) Then
						includeSubdirectories = Boolean.Parse(xleMonitor.GetAttribute(CIncludeSubdirectories))				' lades includesubdirectories atribute uit xml
					End If

					' This search also covers descendants, so it takes the first Settings element
					' anywhere under the Monitor. A Monitor without one gets Nothing and inherits
					' oldVersionMonitorSettings unchanged.
					Dim xleSettings As XmlElement = CType(xleMonitor.GetElementsByTagName(CSettings).Item(0), XmlElement)
					Dim monitorSettings As MonitorSettings = GetMonitorSettings(xleSettings, oldVersionMonitorSettings)
                    ' The filter is built from the same merged settings object the monitor
                    ' receives, so both see identical event flags and patterns.
                    Dim eventFilter As EventFilter = New EventFilter(monitorSettings)
                    Dim monitor As IMonitor 'Van alle gelanden informatie wordt er een monitor gemaakt (dit monitor object object creeert uindeiger de process voor het monitoren van de folder

                    monitor = New Monitors.FolderMonitor(_notifier, _displayStatus, _logger, path, includeSubdirectories, monitorSettings, eventFilter, _quotePathInLog) 'maak een monitor object aan in monitor
                    result.Add(monitor) ' add deze nieuwe FolderMonitor aan result (lijst)
                Next
            End If
            Return result
        End Function

        ''' <summary>
        ''' Copies the defaults into a new object, so the caller's instance is never changed and
        ''' each monitor gets its own copy, then overrides each attribute present. For example,
        ''' defaults with Command "run" and a monitor Settings holding only Created="False" yield
        ''' Command "run" with Created set to False.
        ''' </summary>
        Private Function GetMonitorSettings(xleSettings As XmlElement, oldVersionMonitorSettings As MonitorSettings) As MonitorSettings
            Dim result As New MonitorSettings(oldVersionMonitorSettings)				 ' return variable

            If xleSettings IsNot Nothing Then											 ' check if xmlelement is not nothing
                If xleSettings.HasAttribute(CCreated) Then								' if xmlelementatribute contains cCreated
                    result.Created = Boolean.Parse(xleSettings.GetAttribute(CCreated))
                End If
                If xleSettings.HasAttribute(CChanged) Then
                    result.Changed = Boolean.Parse(xleSettings.GetAttribute(CChanged))
                End If
                If xleSettings.HasAttribute(CDeleted) Then
                    result.Deleted = Boolean.Parse(xleSettings.GetAttribute(CDeleted))
                End If
                If xleSettings.HasAttribute(CRenamed) Then
                    result.Renamed = Boolean.Parse(xleSettings.GetAttribute(CRenamed))
                End If
                If xleSettings.HasAttribute(CCommand) Then
                    result.Command = xleSettings.GetAttribute(CCommand)
                End If
                If xleSettings.HasAttribute(CArgument) Then
                    result.Argument = xleSettings.GetAttribute(CArgument)
                End If
                If xleSettings.HasAttribute(CDescription) Then
                    result.Description = xleSettings.GetAttribute(CDescription)
                End If
                If xleSettings.HasAttribute(CUseShellExecute) Then
                    result.UseShellExecute = Boolean.Parse(xleSettings.GetAttribute(CUseShellExecute))
                End If
                If xleSettings.HasAttribute(CCommandDelay) Then
                    ' Assigned through the Delay property, so a negative value such as -5 is
                    ' silently ignored and the inherited delay stays; EventTimeOut below works the
                    ' same way.
                    result.Delay = Integer.Parse(xleSettings.GetAttribute(CCommandDelay))
                End If
                If xleSettings.HasAttribute(CEventTimeout) Then
                    result.EventTimeOut = Integer.Parse(xleSettings.GetAttribute(CEventTimeout))
                End If
                If xleSettings.HasAttribute(CRegExInclude) Then
                    result.RegExInclude = xleSettings.GetAttribute(CRegExInclude)
                End If
                If xleSettings.HasAttribute(CRegExExclude) Then
                    result.RegExExclude = xleSettings.GetAttribute(CRegExExclude)
                End If
            End If

            Return result
        End Function

        ''' <summary>
        ''' A missing file is not an error: an empty document is returned, which GetAll reads as
        ''' defaults with no monitors. A file that exists but fails to load is reported here and
        ''' likewise yields an empty document, so GetAll's own catch is not reached for it.
        ''' </summary>
        Private Function OpenXMLFile() As XmlDocument
            Try
                Dim settings As XmlDocument = New XmlDocument
                Dim file As FileInfo = New FileInfo(SettingsLocation)
                If Not file.Exists Then
                    Return New XmlDocument
                End If
                settings.Load(SettingsLocation)
                Return settings
            Catch ex As Exception
                MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, MethodBase.GetCurrentMethod().Name, ex.Message))
                Return New XmlDocument
            End Try
        End Function

        ''' <summary>
        ''' Exceptions are not caught here and reach the caller. The whole document is built in
        ''' memory before the writer is opened, so a failure while building, such as an unmapped
        ''' enum value in SaveSettings, leaves the existing file untouched.
        ''' </summary>
        Public Sub Save(ByVal monitoring As Monitoring) Implements IMonitoringRepository.Save
            Dim xmlDocument As XmlDocument = New XmlDocument()
            Dim xleApplication As XmlElement = xmlDocument.CreateElement(CApplication)
            xmlDocument.AppendChild(xleApplication)					'create the <application> tag in the xml file

            'settings
            Dim xleSettings As XmlElement = xmlDocument.CreateElement(CSettings)
            xleApplication.AppendChild(xleSettings)
            ' Only application settings go on this element, none of the monitor-setting
            ' attributes. On the next load, the defaults each monitor inherits therefore come from
            ' MonitorSettings' initial values.
            SaveSettings(xleSettings, monitoring.Settings)

            'Monitors
            Dim xleMonitors As XmlElement = xmlDocument.CreateElement(CMonitors)
            xleApplication.AppendChild(xleMonitors)

            For Each fm As IMonitor In monitoring.Monitors							' loop through the list of all monitors, at this point the <application> tag in the xml file should be filled
                Dim xleMonitor As XmlElement = xmlDocument.CreateElement(CMonitor)
                ' Path is taken from GetMonitorInformation, the same value Monitoring.Remove(path)
                ' compares against.
                SaveMonitor(xleMonitor, fm)
                xleMonitors.AppendChild(xleMonitor)

                ' Monitor.settings
                Dim xleMonitorSettings As XmlElement = xmlDocument.CreateElement(CSettings)
                ' Every monitor setting is written in full, so a reloaded monitor does not depend
                ' on inherited defaults.
                SaveMonitorSettings(xleMonitorSettings, fm.MonitorSettings)
                xleMonitor.AppendChild(xleMonitorSettings)
            Next


            ' Opening the writer creates or overwrites the file at SettingsLocation. Close in the
            ' Finally block releases the file even when writing fails.
            Dim xtwSettings As XmlTextWriter = New XmlTextWriter(SettingsLocation, Encoding.UTF8)
            xtwSettings.Formatting = Formatting.Indented
            xtwSettings.Indentation = 1
            xtwSettings.IndentChar = ControlChars.Tab

            Try
                xmlDocument.Save(xtwSettings)													' save the xml document in the xmltextwriter
            Finally
                xtwSettings.Close()
            End Try
            xmlDocument.RemoveAll()


        End Sub

        ''' <summary>
        ''' Maps each enum value to the exact string GetSettings recognises. The Case Else branches
        ''' throw for a value outside the enum, for example one cast from an integer.
        ''' </summary>
        Private Sub SaveSettings(element As XmlElement, settings As Settings)
            Select Case settings.VisibleNotificationType
                Case Settings.VisibleNotificationTypes.cNoVisible
                    element.SetAttribute(CVisibleNotificationType, CVisibleNotificationTypeNoVisible)
                Case Settings.VisibleNotificationTypes.cLogWindow
                    element.SetAttribute(CVisibleNotificationType, CVisibleNotificationTypeLogWindow)
                Case Settings.VisibleNotificationTypes.cBalloonNotification
                    element.SetAttribute(CVisibleNotificationType, CVisibleNotificationTypeBalloonNotification)
                Case Else
                    Throw New NotImplementedException(String.Format("Unknown SoundType: {0}", settings.VisibleNotificationType))
            End Select
            Select Case settings.SoundType
                Case Settings.SoundTypes.cNoSound
                    element.SetAttribute(CSoundType, CSoundTypeNoSound)
                Case Settings.SoundTypes.cBeep
                    element.SetAttribute(CSoundType, CSoundTypeBeep)
                Case Settings.SoundTypes.cDefaultSystemSound
                    element.SetAttribute(CSoundType, CSoundTypeSystemSound)
                Case Settings.SoundTypes.cCustomSound
                    element.SetAttribute(CSoundType, CSoundTypeCustomSound)
                Case Else
                    Throw New NotImplementedException(String.Format("Unknown SoundType: {0}", settings.SoundType))
            End Select
            ' Written whatever the chosen sound type, so the custom sound path survives a round
            ' trip even while another type is selected.
            element.SetAttribute(CCustomSound, settings.CustomSound)
            ' Boolean.ToString and Integer.ToString produce text that the Parse calls in
            ' GetSettings read back unchanged.
            element.SetAttribute(CStopScreenSaver, settings.StopScreensaver.ToString)
            element.SetAttribute(CStopScreenSaverTime, settings.StopScreensaverTime.ToString)
        End Sub

        Private Sub SaveMonitorSettings(element As XmlElement, monitorSettings As MonitorSettings)
            element.SetAttribute(CCreated, monitorSettings.Created.ToString)
            element.SetAttribute(CChanged, monitorSettings.Changed.ToString)
            element.SetAttribute(CDeleted, monitorSettings.Deleted.ToString)
            element.SetAttribute(CRenamed, monitorSettings.Renamed.ToString)
            element.SetAttribute(CCommand, monitorSettings.Command)
            element.SetAttribute(CArgument, monitorSettings.Argument)
            element.SetAttribute(CDescription, monitorSettings.Description)
            element.SetAttribute(CUseShellExecute, monitorSettings.UseShellExecute.ToString)
            element.SetAttribute(CCommandDelay, monitorSettings.Delay.ToString)
            element.SetAttribute(CEventTimeout, monitorSettings.EventTimeOut.ToString)
            element.SetAttribute(CRegExInclude, monitorSettings.RegExInclude)
            element.SetAttribute(CRegExExclude, monitorSettings.RegExExclude)
        End Sub

        Private Sub SaveMonitor(element As XmlElement, monitor As IMonitor)
			' IsRecursive is stored as IncludeSubdirectories, which GetMonitors reads back,
			' defaulting to True when absent.
			element.SetAttribute(CPath, monitor.GetMonitorInformation())
			element.SetAttribute(CIncludeSubdirectories, monitor.IsRecursive.ToString)
		End Sub

		Public ReadOnly Property SettingsLocation() As String Implements IMonitoringRepository.SettingsLocation
			Get
				Return _settingsLocation
			End Get
		End Property
	End Class
End Namespace
