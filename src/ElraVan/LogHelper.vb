' Formats paths for log text: when requested, a path is wrapped in double quotes, otherwise it is
' returned unchanged.
Imports ElraVan.FolderMonitor
Namespace Global.ElraVan
    Public Class LogHelper
        Public Shared Function OptionallyQuotePath(path As String, wrapInQuotes As Boolean) As String
            If wrapInQuotes Then
                Return """" & path & """"
            Else
                Return path
            End If
        End Function
    End Class
End Namespace
