Namespace Global.ElraVan.Common
    ''' <summary>
    ''' Opens a folder or document with the desktop's opener. Mono does not hand a local folder or
    ''' file on to the opener, so on Unix xdg-open is started with the path, its backslashes turned
    ''' into slashes as MONO_IOMAP does for the program's own file access.
    ''' </summary>
    Public Class ProcessUtilities
        Public Shared Sub ShellDoc(path As String)
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start(New ProcessStartInfo("xdg-open", """" & path.Replace("\"c, "/"c) & """") With {.UseShellExecute = False})
            Else
                Process.Start(New ProcessStartInfo(path) With {.UseShellExecute = True})
            End If
        End Sub

        Public Shared Sub StartProcess(path As String)
            ShellDoc(path)
        End Sub
    End Class
End Namespace
