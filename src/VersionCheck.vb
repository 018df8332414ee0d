Imports System.Configuration
Imports System.Globalization
Imports System.Net
Imports System.Reflection
Imports ElraVan.Common

''' <summary>
''' Compares the running version with the latest one, read as plain text from the address in the
''' setting VersionCheckUrl. The monthly check's flag and the date of its last check are kept in the
''' registry.
''' </summary>
Public Class VersionCheck
    Private Const CRegistryKey As String = "HKEY_CURRENT_USER\Software\ElraVan\FolderMonitor"
    Private Const CMonthlyVersionCheck As String = "MonthlyVersionCheck"
    Private Const CLastVersionCheck As String = "LastVersionCheck"
    Private Const CDateFormat As String = "yyyy-MM-dd"
    Private Shared ReadOnly VersionCheckUrl As String = ConfigurationManager.AppSettings("VersionCheckUrl")

    Public Function GetMonthlyVersionCheck(ByVal pDefault As Boolean) As Boolean
        Return CBool(RegUtilities.GetKeyValue(CRegistryKey, CMonthlyVersionCheck, pDefault.ToString))
    End Function

    Public Sub SetMonthlyVersionCheck(ByVal pValue As Boolean)
        RegUtilities.SetKeyValue(CRegistryKey, CMonthlyVersionCheck, pValue.ToString)
    End Sub

    ''' <summary>
    ''' Tells the user whether a newer version is out, or that the address could not be read.
    ''' </summary>
    Public Sub CheckNewVersion()
        Try
            If Not TellOfNewerVersion(GetLatestVersion()) Then
                MsgBox($"Version {RunningVersion()} is up to date.")
            End If
        Catch ex As Exception
            MsgBox($"Unable to read the latest version from {VersionCheckUrl}: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' With the monthly check on and its last check a month old or more, tells the user of a newer
    ''' version only; failures are silent.
    ''' </summary>
    Public Sub ScheduleCheckNewVersion()
        Try
            If Not GetMonthlyVersionCheck(False) Then Return
            Dim lLastCheck As Date
            If Date.TryParseExact(RegUtilities.GetKeyValue(CRegistryKey, CLastVersionCheck, String.Empty), CDateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, lLastCheck) AndAlso lLastCheck.AddMonths(1) > Today Then Return

            Dim lLatest As Version = GetLatestVersion()
            RegUtilities.SetKeyValue(CRegistryKey, CLastVersionCheck, Today.ToString(CDateFormat, CultureInfo.InvariantCulture))
            TellOfNewerVersion(lLatest)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tells the user of a newer version; False when the running one is up to date.
    ''' </summary>
    Private Shared Function TellOfNewerVersion(ByVal pLatest As Version) As Boolean
        If pLatest <= RunningVersion() Then Return False
        MsgBox($"Version {pLatest} is available; this is version {RunningVersion()}.")
        Return True
    End Function

    Private Shared Function GetLatestVersion() As Version
        Using lClient As New WebClient
            Return Version.Parse(lClient.DownloadString(VersionCheckUrl).Trim())
        End Using
    End Function

    Private Shared Function RunningVersion() As Version
        Return Assembly.GetExecutingAssembly().GetName().Version
    End Function
End Class
