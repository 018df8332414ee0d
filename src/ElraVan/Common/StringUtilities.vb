Imports System.Text

Namespace Global.ElraVan.Common
    ''' <summary>
    ''' Text helpers for paths and file contents. Paths are split at both \ and /.
    ''' </summary>
    Friend Class StringUtilities
        Private Shared ReadOnly PathSeparators As Char() = {"\"c, "/"c}

        ''' <summary>
        ''' The folder part of a path, without its last separator: C:\Dir\File.txt gives C:\Dir.
        ''' </summary>
        Public Shared Function ExtractPath(fullPath As String) As String
            Dim separator As Integer = fullPath.LastIndexOfAny(PathSeparators)
            Return If(separator < 0, String.Empty, fullPath.Substring(0, separator))
        End Function

        ''' <summary>
        ''' The part after the last separator, or the whole text when it has none.
        ''' </summary>
        Public Shared Function ExtractFilename(fullPath As String) As String
            Return fullPath.Substring(fullPath.LastIndexOfAny(PathSeparators) + 1)
        End Function

        ''' <summary>
        ''' The extension without the dot, or an empty string when the file name has none.
        ''' </summary>
        Public Shared Function ExtractExtension(fullPath As String) As String
            Dim filename As String = ExtractFilename(fullPath)
            Dim dot As Integer = filename.LastIndexOf("."c)
            Return If(dot < 0, String.Empty, filename.Substring(dot + 1))
        End Function

        ''' <summary>
        ''' Removes trimText once from the end of text, when text ends with it.
        ''' </summary>
        Public Shared Function RTrimText(text As String, trimText As String, caseSensitive As Boolean) As String
            Dim comparison As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            If text.EndsWith(trimText, comparison) Then
                Return text.Substring(0, text.Length - trimText.Length)
            End If
            Return text
        End Function

        ''' <summary>
        ''' The encoding whose byte-order mark starts firstBytes, read as Encoding.Default reads a
        ''' file's first bytes; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetTextEncodingFromString(firstBytes As String) As Encoding
            For Each encoding As Encoding In {Encoding.UTF32, Encoding.UTF8, Encoding.Unicode, Encoding.BigEndianUnicode}
                If firstBytes.StartsWith(Encoding.Default.GetString(encoding.GetPreamble()), StringComparison.Ordinal) Then
                    Return encoding
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
