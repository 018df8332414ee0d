' Plays an audible cue for a file event, chosen by the sound type in settings: a console beep, the
' system exclamation sound, a custom sound file, or nothing. The shared play methods do the work.
' DisplayEvent only picks one and logs either an unhandled sound type or any exception, so a
' failed sound never reaches its caller.
Imports ElraVan.FolderMonitor.Log
Imports ElraVan.FolderMonitor.Persistance

Namespace Notification
Public Class SoundNotification
    Implements ISoundNotifier

    Private ReadOnly _settings As Settings
    Private ReadOnly _logger As ILogger

    Public Sub New(settings As Settings, logger As ILogger)
        _settings = settings
        _logger = logger
    End Sub

    Public Sub DisplayEvent(eventInformation As EventInformation) Implements ISoundNotifier.DisplayEvent
        Try
            ' The sound type is read from settings on every call rather than stored at
            ' construction, so each event uses the value settings hold at that moment.
            Select Case _settings.SoundType
                Case Settings.SoundTypes.cBeep
                    PlayBeep()
                Case Settings.SoundTypes.cDefaultSystemSound
                    PlaySystemSound()
                Case Settings.SoundTypes.cCustomSound
                    PlayCustomSound(_settings.CustomSound)
                Case Settings.SoundTypes.cNoSound
                    'nothing to do
                Case Else
                    _logger.Log(String.Format("SoundType {0} not handled", _settings.SoundType))
            End Select
        Catch ex As Exception
            _logger.Log(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Public Shared Sub PlayBeep()
        Console.Beep()
    End Sub

    Public Shared Sub PlaySystemSound()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
    End Sub

    Public Shared Sub PlayCustomSound(pCustomSound As String)
        ' The path comes straight from settings. The file is loaded here, so that a failure to read
        ' it reaches the caller (DisplayEvent logs it), and then plays in the background.
        Dim lPlayer As New System.Media.SoundPlayer(pCustomSound)
        lPlayer.Load()
        lPlayer.Play()
    End Sub
End Class
End Namespace
