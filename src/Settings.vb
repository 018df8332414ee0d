''' <summary>
''' Holds the options the XML repository reads and writes: four event flags, the visible and sound
''' notification choices, a custom sound, a command with its argument, an event timeout and
''' screensaver handling. Each option is a plain property over its own backing field, and only
''' EventTimeOut checks its input.
''' </summary>
Public Class Settings

    Private mCreated As Boolean
    Private mChanged As Boolean
    Private mRenamed As Boolean
    Private mDeleted As Boolean
    Private mVisibleNotificationType As VisibleNotificationTypes
    Private mSoundType As SoundTypes
    Private mCustomSound As String
    Private mCommand As String
    Private mArgument As String
    ''' <summary>
    ''' 3 is the only explicit default; a new Settings otherwise starts with False, 0, Nothing and
    ''' the first member of each enum.
    ''' </summary>
    Private mEventTimeOut As Integer = 3
    Private mStopScreensaver As Boolean
    Private mStopScreensaverTime As Integer

    ''' <summary>
    ''' Member order matters: cNoVisible and cNoSound, being first, are the values a fresh Settings
    ''' holds.
    ''' </summary>
    Public Enum VisibleNotificationTypes
        cNoVisible
        cLogWindow
    End Enum

    ''' <summary>
    ''' The repository maps every member to a fixed string in both directions, so adding one needs
    ''' changes there.
    ''' </summary>
    Public Enum SoundTypes
        cNoSound
        cBeep
        cDefaultSystemSound
        cCustomSound
    End Enum

    Public Property Created As Boolean
        Get
            Return mCreated
        End Get
        Set(ByVal val As Boolean)
            mCreated = val
        End Set
    End Property

    Public Property Changed As Boolean
        Get
            Return mChanged
        End Get
        Set(ByVal val As Boolean)
            mChanged = val
        End Set
    End Property

    Public Property Renamed As Boolean
        Get
            Return mRenamed
        End Get
        Set(ByVal val As Boolean)
            mRenamed = val
        End Set
    End Property

    Public Property Deleted As Boolean
        Get
            Return mDeleted
        End Get
        Set(ByVal val As Boolean)
            mDeleted = val
        End Set
    End Property

    Public Property VisibleNotificationType As VisibleNotificationTypes
        Get
            Return mVisibleNotificationType
        End Get
        Set(ByVal value As VisibleNotificationTypes)
            mVisibleNotificationType = value
        End Set
    End Property

    Public Property SoundType As SoundTypes
        Get
            Return mSoundType
        End Get
        Set(ByVal val As SoundTypes)
            mSoundType = val
        End Set
    End Property

    Public Property CustomSound As String
        Get
            Return mCustomSound
        End Get
        Set(ByVal val As String)
            mCustomSound = val
        End Set
    End Property

    Public Property Command As String
        Get
            Return mCommand
        End Get
        Set(ByVal val As String)
            mCommand = val
        End Set
    End Property

    Public Property Argument As String
        Get
            Return mArgument
        End Get
        Set(ByVal val As String)
            mArgument = val
        End Set
    End Property

    Public Property EventTimeOut As Integer
        Get
            Return mEventTimeOut
        End Get
        Set(ByVal value As Integer)
            ' Negative values are ignored and the previous value kept, e.g. assigning -1 when the
            ' timeout is 3 leaves 3; zero is accepted.
            If value < 0 Then
                Exit Property
            End If

            mEventTimeOut = value
        End Set
    End Property

    Public Property StopScreensaver As Boolean
        Get
            Return mStopScreensaver
        End Get
        Set(ByVal val As Boolean)
            mStopScreensaver = val
        End Set
    End Property

    ''' <summary>
    ''' Unlike EventTimeOut, any integer is stored, including negatives.
    ''' </summary>
    Public Property StopScreensaverTime As Integer
        Get
            Return mStopScreensaverTime
        End Get
        Set(ByVal val As Integer)
            mStopScreensaverTime = val
        End Set
    End Property

End Class
