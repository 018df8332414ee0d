Imports ElraVan.FolderMonitor
Imports System.IO
Imports System.Reflection
Imports System.Text

Namespace Global.ElraVan.Common
    ''' <summary>
    ''' Class for logging
    ''' </summary>
    Friend Class Logger
        Implements IDisposable

        ' Class constants
        Private Const cMillisecondsBetweenFlushes As Integer = 10000
        ''' <summary>
        ''' An unwritten entry gets this many write attempts, one per flush. On the next attempt
        ''' after that it is reported to the event log and dropped.
        ''' </summary>
        Private Const cRetriesPerEntry As Integer = 3
        Private Const cWarningNumberItems As Integer = 5000
        Private Const cWarningNumberItemsIncrement As Integer = 1000

        Private Const cISODateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"
        Private Const cFileLogDateTimeFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
        Private Const cISODateFormat As String = "yyyy-MM-dd"

        ' Variables
        Private _logEntries As New List(Of LogEntry)
        Private _logDir As String
        Private ReadOnly _logName As String
        Private ReadOnly _addDateToFileName As Boolean
        Private ReadOnly _addTimeStamp As Boolean
        Private ReadOnly _addSeparatorLine As Boolean = False
        Private ReadOnly _logExt As String
        Private _lastLogDate As DateTime
        Private _path As String
        Private _stopLogging As Boolean = False

        ''' <summary> Get active logfile path </summary>
        Public ReadOnly Property ActiveLogfile As String
            Get
                ' The path is recalculated only at start-up and when a flush has entries to write.
                ' After midnight it can still name the previous day's file until the next such
                ' flush.
                Return _path
            End Get
        End Property

        ''' <summary>
        ''' Create an instance of the Logger class
        ''' </summary>
        ''' <param name="logDir">Path to logging-directory</param>
        ''' <param name="logName">Filename without extension</param>
        ''' <param name="logExt">Extension for log-files</param>
        ''' <param name="addDateToFileName">If set to true an ISO-formatted date is added to the filname. See
        ''' <example>MyClassLogger 2020-02-17.txt</example></param>
        ''' <param name="addTimeStamp">Add the current timestamp before each logentry</param>
        ''' <param name="addSeparatorLine">If set to true each added logentry will be preceeded by a separator line</param>
        Public Sub New(logDir As String, logName As String, logExt As String, addDateToFileName As Boolean, addTimeStamp As Boolean, addSeparatorLine As Boolean)
            ' Errors are written to the event log instead of thrown. An instance is still returned
            ' even if the directory or the writer thread could not be set up.
            Try
                _logDir = logDir
                _logName = logName
                _logExt = logExt
                _addDateToFileName = addDateToFileName
                _addTimeStamp = addTimeStamp
                _addSeparatorLine = addSeparatorLine

                ' Initialize class
                Init()
            Catch ex As Exception
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Create an instance of the Logger class
        ''' </summary>
        ''' <param name="logPath">Logfile with or without path and filter ie 
        ''' <example>MyLogFile.txt</example>
        ''' <example>C:\MyLogFilePath\MyLogFile.txt</example>
        ''' <example>C:\MyLogFilePath\MyLogFile</example></param>
        ''' <param name="addTimeStamp">Add the current timestamp before each logentry</param>
        ''' <param name="addSeparatorLine">If set to true each added logentry will be preceeded by a separator line</param>
        Public Sub New(logPath As String, addTimeStamp As Boolean, addSeparatorLine As Boolean)
            ' This is the same as the four-argument path constructor with no date in the file
            ' name.
            Me.New(logPath, False, addTimeStamp, addSeparatorLine)
        End Sub

        ''' <summary>
        ''' Create an instance of the Logger class
        ''' </summary>
        ''' <param name="logPath">Path to active logfile. Any file with or without path are accepted</param>
        ''' <param name="addDateToFileName">If set to True an ISO-formatted date is addet to the logfilename I.E. 
        ''' <example>MyClassLogger 2020-02-17.txt</example></param>
        ''' <param name="addTimeStamp">Add the current timestamp before each logentry</param>
        ''' <param name="addSeparatorLine">If set to true each added logentry will be preceeded by a separator line</param>
        Public Sub New(logPath As String, addDateToFileName As Boolean, addTimeStamp As Boolean, addSeparatorLine As Boolean)
            Try
                ' Extract directory and filename from path
                _logDir = StringUtilities.ExtractPath(logPath)
                _logName = StringUtilities.ExtractFilename(logPath)

                ' Extract extension from filename
                _logExt = StringUtilities.ExtractExtension(_logName)
                ' An empty extension means the file name had none, so nothing is trimmed from the
                ' name.
                If Not _logExt = "" Then
                    ' Remove extension from filename
                    _logName = StringUtilities.RTrimText(_logName, "." & _logExt, False)
                End If

                ' Set logger options
                _addDateToFileName = addDateToFileName
                _addTimeStamp = addTimeStamp
                _addSeparatorLine = addSeparatorLine

                ' Initialize class
                Init()
            Catch ex As Exception
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
            End Try
        End Sub

        Private Sub Init()
            Try
                ' Ensure LogDir ends with "\"
                If Not _logDir.EndsWith("\") Then
                    _logDir &= "\"
                End If

                ' Create logdirectory
                Dim fileUtils As New FileUtilities
                fileUtils.CreateTree(_logDir)

                ' Set filename
                SetLogFileName()

                ' Create thread that handles logging (Dispose() stops the thread)
                CreateLogThread()
            Catch ex As Exception
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Create background task to handle logging
        ''' </summary>
        Private Function CreateLogThread() As Boolean
            Try
                _stopLogging = False
                Dim t As New Threading.Thread(AddressOf LogWriter)
                ' A background thread does not keep the process alive. Entries added since the
                ' last flush reach the file only if Dispose is called before exit.
                t.IsBackground = True
                t.Name = "Logger.LogWriter"
                t.Start()

                Return True
            Catch ex As Exception
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                ' The writer thread checks this flag only after its current 10 second sleep ends.
                ' Dispose therefore writes the pending entries itself instead of waiting for it.
                _stopLogging = True
                FlushLogData()
                GC.SuppressFinalize(Me)
            Catch ex As Exception
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Add entry in the log
        ''' </summary>
        ''' <param name="text">Text to log</param>
        ''' <returns>True if successful, Else False</returns>
        Public Function AddEntry(text As String) As Boolean
            Try
                Dim entryText As New StringBuilder

                ' Separator line
                If _addSeparatorLine Then
                    ' The separator ends with CRLF, so it takes its own line above the entry.
                    entryText.Append("-----------------------------------------------" & vbCrLf)
                End If

                ' Timestamp
                If _addTimeStamp Then
                    ' The timestamp is local time, with milliseconds, taken when the entry is
                    ' added rather than when it reaches the file.
                    entryText.Append($"{Format(Now, cFileLogDateTimeFormat)}: ")
                End If

                ' Log entry
                entryText.Append(text)

                ' Write to collection
                SyncLock _logEntries
                    ' The text is fully built before the lock is taken, so only the list add and
                    ' the count check happen inside it.
                    _logEntries.Add(New LogEntry(entryText.ToString))

                    ' Warning
                    If _logEntries.Count >= cWarningNumberItems AndAlso _logEntries.Count Mod cWarningNumberItemsIncrement = 0 Then
                        ' This fires only at exactly 5000 pending entries and then at every
                        ' further 1000 (6000, 7000, ...), not on every add past the threshold.
                        Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: Warning! '{_logEntries.Count}' entrys to be written to '{_path}'!", EventLogEntryType.Warning)
                    End If
                End SyncLock


                Return True
            Catch ex As Exception
                ' The entry text is added to the event message so it is not lost completely when
                ' queuing fails.
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}: {text}")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Add entry in the log on a sub-level
        ''' </summary>
        ''' <param name="text">Text to log</param>
        Public Sub AddEntrySub(ByVal text As String)
            ' The success flag from AddEntry is discarded. Failures are visible only in the event
            ' log.
            AddEntry(text)
        End Sub

        ''' <summary>
        ''' Set filename for current date
        ''' </summary>
        Private Sub SetLogFileName()
            ' _lastLogDate starts as DateTime's default, so the first call always builds a path.
            ' Later the path only changes when a flush finds entries on a new day. Entries added
            ' before midnight but flushed after it go into the new day's file.
            If (_lastLogDate <> Now.Date Or String.IsNullOrEmpty(_path)) Then
                Dim fileName As String = _logName

                ' Append filedate at end of filename
                If _addDateToFileName Then
                    ' This gives "<logName> yyyy-MM-dd.<logExt>", using the date of the flush
                    ' rather than of the entry.
                    fileName &= " " & Format(Now, cISODateFormat)
                End If

                ' Add extension
                fileName &= "." & _logExt

                ' Set filename and date for log
                _path = Path.Combine(_logDir, fileName)
                _lastLogDate = Now.Date
            End If
        End Sub

        ''' <summary>
        ''' Thread that writes log entries
        ''' </summary>
        Private Sub LogWriter()
            Try
                ' Entries are written at most every cMillisecondsBetweenFlushes (10 seconds). The
                ' stop flag is checked only between sleeps and flushes.
                While Not _stopLogging
                    Try
                        ' Wait before flushing
                        Threading.Thread.Sleep(cMillisecondsBetweenFlushes)

                        ' Check if any cached logs should be stored
                        FlushLogData()
                    Catch ex As Exception
                        ' We continue logging even when an error occurs writing to log
                    End Try
                End While
            Catch ex As Exception
                ' We have to be quiet when unable to log ourself
            End Try
        End Sub

        ''' <summary>
        ''' Write log entries to logfile
        ''' </summary>
        Private Sub FlushLogData()
            Try
                SyncLock _logEntries
                    ' Anything to write to file?
                    If _logEntries.Count <> 0 Then

                        ' May be new logfile
                        SetLogFileName()

                        ' Write to logfile. A file that can't be opened leaves sw Nothing, and the
                        ' flush still counts as an attempt for each entry.
                        Dim sw As StreamWriter = Nothing
                        Try
                            sw = File.AppendText(_path)
                        Catch ex As Exception
                            Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
                        End Try
                        Using sw
                            ' Entries already marked Logged are skipped here, because a flush that
                            ' throws partway leaves the list in place and the next flush walks it
                            ' again.
                            For Each entry As LogEntry In _logEntries
                                With entry
                                    ' Check if already written
                                    If Not .Logged Then
                                        ' Increment counter
                                        .IncrementRetries()

                                        ' To many retries?
                                        If .Retries > cRetriesPerEntry Then
                                            ' Set alreadywritten
                                            .Logged = True

                                            ' Log to application eventlog
                                            Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: Unable to write '{.EntryText}' to '{_path}'!")

                                            ' Skip rest of loop
                                            Continue For
                                        End If

                                        If sw Is Nothing Then Continue For
                                        sw.WriteLine(.EntryText)
                                        .Logged = True
                                    End If
                                End With
                            Next
                        End Using

                        ' Warning
                        If sw IsNot Nothing AndAlso _logEntries.Count >= cWarningNumberItems Then
                            ' The count includes entries that were dropped after too many retries,
                            ' not only those actually written.
                            Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: '{_logEntries.Count}' entrys written to '{_path}'!", EventLogEntryType.Information)
                        End If

                        ' Clear the written and dropped entries
                        _logEntries.RemoveAll(Function(entry) entry.Logged)
                    End If
                End SyncLock
            Catch ex As Exception
                ' We have to swallow an exception here, or the class would stop logging
                Logger.WriteToEventLog($"{MyBase.GetType.FullName}.{MethodInfo.GetCurrentMethod.Name}: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Creating an event source needs administrative rights. Every failure is caught and
        ''' returns False, so callers logging an error from a Catch block never get a second
        ''' exception from here.
        ''' </summary>
        Friend Shared Function WriteToEventLog(text As String, Optional ByVal eventLogType As EventLogEntryType = EventLogEntryType.Error) As Boolean
            Try
                ' May not be created
                If Not EventLog.SourceExists("Elravan") Then
                    ' The source and the log share the same name, so entries land in a separate
                    ' log of that name.
                    EventLog.CreateEventSource("Elravan", "Elravan")
                End If

                ' Add
                EventLog.WriteEntry("Elravan", text, eventLogType)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' One queued log line, plus whether it has been written and how many flushes have tried
        ''' it.
        ''' </summary>
        Private Class LogEntry
            ' Class variables
            Private _retries As Integer = 0
            Private _EntryText As String = String.Empty
            Private _Logged As Boolean = False

            ''' <summary>
            ''' Create instance of Logentry class
            ''' </summary>
            ''' <param name="text">Text to log</param>
            Public Sub New(text As String)
                _EntryText = text
            End Sub

            ''' <summary> Logged text
            ''' </summary>
            Friend ReadOnly Property EntryText As String
                Get
                    Return _EntryText
                End Get
            End Property

            ''' <summary> True if item is logged else False
            ''' </summary>
            Friend Property Logged As Boolean
                Get
                    Return _Logged
                End Get
                Set(ByVal value As Boolean)
                    _Logged = value
                End Set
            End Property

            ''' <summary> Reflects number of times entry has logged without success
            ''' </summary>
            Friend ReadOnly Property Retries As Integer
                Get
                    Return _retries
                End Get
            End Property

            ''' <summary> Increments the logging retries
            ''' </summary>
            ''' <returns>True if successful</returns>
            Friend Function IncrementRetries() As Boolean
                Try
                    ' Increment retries
                    _retries += 1

                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function
        End Class
    End Class
End Namespace
