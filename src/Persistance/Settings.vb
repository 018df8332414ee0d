' Application-wide notification, sound and screensaver options. The repository maps each enum
' member to a fixed attribute string, so adding a member needs a new case in both its reading and
' its writing code.
Imports ElraVan.FolderMonitor.Notification

Namespace Persistance
Public Class Settings

    Public Enum VisibleNotificationTypes
        cNoVisible
        cLogWindow
        cBalloonNotification
    End Enum

    Public Enum SoundTypes
        cNoSound
        cBeep
        cDefaultSystemSound
        cCustomSound
    End Enum

    Public Property VisibleNotificationType As VisibleNotificationTypes
    Public Property SoundType As SoundTypes
    Public Property CustomSound As String
	Public Property StopScreensaver As Boolean
	Public Property StopScreensaverTime As Integer
End Class
End Namespace
