Imports Microsoft.Win32

Namespace Global.ElraVan.Common
    ''' <summary>
    ''' Reads and writes registry values under keys given as full paths, such as
    ''' HKEY_CURRENT_USER\Software\ElraVan. Failures give the default or False, never an exception.
    ''' </summary>
    Public Class RegUtilities
        ''' <summary>
        ''' Registry.GetValue returns Nothing when the key itself is missing and defaultValue when
        ''' only the value is. Both cases, and any exception, end as defaultValue, and other stored
        ''' values come back through ToString.
        ''' </summary>
        Public Shared Function GetKeyValue(key As String, name As String, defaultValue As String) As String
            Try
                Dim value As Object = Registry.GetValue(key, name, defaultValue)
                Return If(value Is Nothing, defaultValue, value.ToString())
            Catch ex As Exception
                Return defaultValue
            End Try
        End Function

        Public Shared Function SetKeyValue(key As String, name As String, value As String) As Boolean
            Try
                Registry.SetValue(key, name, value)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A key without a backslash, a subkey that OpenSubKey cannot open (leaving subKey
        ''' Nothing), or a value name that is not there each throws inside the Try, so the result is
        ''' False rather than an exception.
        ''' </summary>
        Public Shared Function DeleteKeyValue(key As String, name As String) As Boolean
            Try
                Dim separator As Integer = key.IndexOf("\"c)
                ' The hive is chosen from the text before the first backslash: HKEY_LOCAL_MACHINE
                ' selects that hive, and every other root, HKEY_CURRENT_USER included, selects the
                ' current user's hive.
                Dim root As RegistryKey = If(key.Substring(0, separator).Equals("HKEY_LOCAL_MACHINE", StringComparison.OrdinalIgnoreCase), Registry.LocalMachine, Registry.CurrentUser)
                Using subKey As RegistryKey = root.OpenSubKey(key.Substring(separator + 1), True)
                    subKey.DeleteValue(name)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
