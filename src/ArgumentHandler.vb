''' <summary>
''' Reads the command line's switches, /Name or /Name:value. Names compare without case, and the value
''' is all after the first colon, so the colon of a drive letter stays in it.
''' </summary>
Public Class ArgumentHandler
    Private ReadOnly _arguments As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        Me.New(Environment.GetCommandLineArgs().Skip(1))
    End Sub

    Friend Sub New(arguments As IEnumerable(Of String))
        For Each argument As String In arguments.Where(Function(x) x.StartsWith("/"))
            Dim colon As Integer = argument.IndexOf(":"c)
            If colon < 0 Then
                _arguments(argument.Substring(1)) = String.Empty
            Else
                _arguments(argument.Substring(1, colon - 1)) = argument.Substring(colon + 1)
            End If
        Next
    End Sub

    Public Function Contains(name As String) As Boolean
        Return _arguments.ContainsKey(name)
    End Function

    ''' <summary>
    ''' An empty string when the switch has no value or is missing.
    ''' </summary>
    Public Function GetArgumentValue(name As String) As String
        Dim value As String = String.Empty
        _arguments.TryGetValue(name, value)
        Return If(value, String.Empty)
    End Function
End Class
