' Groups file-system helpers around one instance that records the outcome of the last call. Most
' instance methods call ClearLastError first. They catch any exception, hand it to SetLastError
' and return a neutral value (False, String.Empty, Nothing or -1) instead of throwing, so callers
' test the return value and then read LastError, LastErrorDescription or Information. Format
' checks read a file's leading bytes through GetFirstBytesFromFile and compare them with fixed
' signature strings. GetFileStringBestGuessEncoding combines a byte order mark check,
' DiscoverFileEncodingWithoutBOM and the GetFileString overloads. The age-based DeleteFile passes
' into the mask-based one, which records in Information why it skipped a file.
Imports ElraVan.FolderMonitor
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Namespace Global.ElraVan.Common
Friend Class FileUtilities
    Private MustInherit Class NativeMethods
        Inherits Object
        ''' <summary>
        ''' These are the ANSI entry points; with Declare and a ByVal String, VB passes an ANSI copy
        ''' of the string as the buffer and copies the written characters back, which GetWindowsDir
        ''' relies on.
        ''' </summary>
        Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
        Public Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
        Public Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" (ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer

    End Class

    Public Enum SpecialFolders As Short
        WindowsDesktop = 0
        Programs = 2
        ControlPanel = 3
        Printers = 4
        MyPersonalDocuments = 5
        Favorites = 6
        StartupProgramGroup = 7
        RecentFolder = 8
        SendTo = 9
        RecycleBin = 10
        StartMenu = 11
        DesktopDirectory = 16
        MyComputer = 17
        NetworkNeighborhoodVirtual = 18
        NetworkNeighborhood = 19
        Fonts = 20
        DocumentTemplates = 21
    End Enum
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure ShItemId
        Public cb As Integer
        Public abID As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure ItemIdList
        Public mkid As ShItemId
    End Structure
    Private Const cNoError As Short = 0
    Private Const cErrorSuccess As Short = 0
    Private Const cSeErrNoassoc As Short = 31
    Private Const cDateFormat As String = "yyyy-MM-dd HH.mm.ss"

    ''' <summary>
    ''' These three fields hold the outcome of the latest call; ClearLastError resets all three,
    ''' SetLastError fills only the description and exception, and only the DeleteFile overloads
    ''' write _information, without locking.
    ''' </summary>
    Private _lastErrorDescription As String
    Private _information As String
    Private _lastException As System.Exception

    Public Sub New()
    End Sub

    Public ReadOnly Property LastErrorDescription() As String
        Get
            Return _lastErrorDescription
        End Get
    End Property

    Public ReadOnly Property LastError() As System.Exception
        Get
            Return _lastException
        End Get
    End Property

    ''' <summary>
    ''' Holds the reason text DeleteFile leaves when it declines to delete, such as Keep, No match,
    ''' read only, Does not exist, or a modified or accessed time.
    ''' </summary>
    Public ReadOnly Property Information() As String
        Get
            Return _information
        End Get
    End Property

    ''' <summary>
    ''' Nested helpers call this again, so a method that calls GetFileSize or the date getters ends
    ''' with the state of the last helper that ran.
    ''' </summary>
    Private Function ClearLastError() As Boolean
        Try
            _lastException = Nothing
            _lastErrorDescription = String.Empty
            _information = String.Empty
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Keeps the exception and its message but leaves _information untouched; given Nothing,
    ''' reading Message throws inside the Try, so the stored exception is Nothing and False is
    ''' returned.
    ''' </summary>
    Private Function SetLastError(ByVal exception As System.Exception) As Boolean
        Try
            _lastException = exception
            _lastErrorDescription = exception.Message
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function


    Public Function IsRealZipFile(ByVal fileName As String) As Boolean
        Try
            Me.ClearLastError()
            ' The signatures are built with Chr and compared with text decoded through
            ' Encoding.Default, so values above 127 are matched through the code page rather than
            ' as raw bytes.
            Dim cMagicNumber As String = "PK" & Chr(3) & Chr(4)
            Dim cMagicNumber2 As String = "~S" & Chr(150) & "F" & Chr(16) & Chr(0) & Chr(150) & "F" & Chr(16) & Chr(0) & Chr(150) & "F" & Chr(16) & Chr(0) & Chr(150) & "" & Chr(151) & "" & Chr(151) & "F" & Chr(16) & Chr(0) & "Rich" & Chr(150) & "F"

            ' An unreadable file gives String.Empty from GetFirstBytesFromFile, which matches
            ' neither signature, so it is reported as False without the dialog; each read also
            ' clears the error state again.
            If GetFirstBytesFromFile(fileName, 4) = cMagicNumber Then
                Return True
            Else
                ' Right of a 174-character read keeps the characters at zero-based positions 130
                ' through 173, which are compared with the second signature.
                Dim mNum2 As String = Right(GetFirstBytesFromFile(fileName, 174), 44)
                IsRealZipFile = False
                If mNum2 = cMagicNumber2 Then IsRealZipFile = True
                Return IsRealZipFile
            End If
        Catch ex As System.Exception
            Me.SetLastError(ex)
            MsgBox(String.Format("Unable to read {0}.", fileName), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error reading file")
            Return False
        End Try
    End Function

    Public Function IsRealRarFile(ByVal fileName As String) As Boolean
        Try
            Me.ClearLastError()
            Dim cMagicNumber As String = "Rar!"

            If GetFirstBytesFromFile(fileName, 4) = cMagicNumber Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            Me.SetLastError(ex)
            MsgBox(String.Format("Unable to read {0}.", fileName), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error reading file")
            Return False
        End Try
    End Function


    Public Function IsRealAceFile(ByVal fileName As String) As Boolean
        Try
            Me.ClearLastError()
            Dim cMagicNumber As String = "**ACE**"

            ' The seven characters at zero-based positions 7 to 13 must spell **ACE**; a file
            ' shorter than 14 bytes leaves zero characters in that range and fails.
            If Right(GetFirstBytesFromFile(fileName, 14), 7) = cMagicNumber Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            Me.SetLastError(ex)
            MsgBox(String.Format("Unable to read {0}.", fileName), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error reading file")
            Return False
        End Try
    End Function

    Public Function IsRealExeFile(ByVal fileName As String) As Boolean
        Try
            Me.ClearLastError()
            Dim cMagicNumber As String = "MZ" & Chr(144) & Chr(0) & Chr(3) & Chr(0) & Chr(0) & Chr(0) & Chr(4) & Chr(0) & Chr(0) & Chr(0) & Chr(255) & Chr(255) & Chr(0)

            ' GetFirstBytesFromFile pads a short read with Chr(0), so a 14-byte file that matches
            ' the first 14 characters also passes, because the signature ends in Chr(0).
            If GetFirstBytesFromFile(fileName, 15) = cMagicNumber Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            Me.SetLastError(ex)
            MsgBox(String.Format("Unable to read {0}.", fileName), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error reading file")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills a 260-character space buffer through the API and keeps as many characters as it
    ''' reports, uppercased. A return of 0 gives an empty string, and a return larger than the
    ''' buffer leaves the whole padded buffer. It has no Try, so an exception from the call
    ''' propagates.
    ''' </summary>
    Public Function GetWindowsDir() As String
        Me.ClearLastError()
        Dim tempString As String = Space(260)
        Dim s As Integer = NativeMethods.GetWindowsDirectory(tempString, Len(tempString))
        tempString = UCase(Left(tempString, s))
        Return tempString

    End Function


    Public Shared Function GetWindowsSystemDir() As String
        Return System.Environment.SystemDirectory
    End Function


    ''' <summary>
    ''' The path comes back with a trailing directory separator.
    ''' </summary>
    Public Shared Function GetTempDir() As String
        Return System.IO.Path.GetTempPath()
    End Function

    ''' <summary>
    ''' Only the first bytes decide: EF BB BF gives UTF8 and FF FE gives Unicode (UTF-16
    ''' little-endian). Anything else, including a file too short to hold a mark, falls back to
    ''' Encoding.Default, and a failure returns Nothing with LastError set.
    ''' </summary>
    Public Shadows Function GetFileEncoding(ByVal fileName As String) As System.Text.Encoding
        Try
            Me.ClearLastError()
            ' New Byte(4) creates five elements, of which at most four are filled; bytes a short
            ' file does not supply stay zero and never match a mark.
            Dim buffer() As Byte = New Byte(4) {}
            Using fs As New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                fs.Read(buffer, 0, 4)
            End Using
            If buffer(0) = &HEF AndAlso buffer(1) = &HBB AndAlso buffer(2) = &HBF Then
                Return System.Text.Encoding.UTF8
            ElseIf buffer(0) = &HFF AndAlso buffer(1) = &HFE Then
                Return System.Text.Encoding.Unicode
            Else
                Return System.Text.Encoding.Default
            End If
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return Nothing
        End Try
    End Function

    Public Shadows Function GetFileString(ByVal fileName As String) As String
        Try
            Me.ClearLastError()
            ' File.OpenText reads as UTF-8 and detects a byte order mark; on failure String.Empty
            ' looks like an empty file, so only LastError tells them apart.
            Using ts As System.IO.StreamReader = System.IO.File.OpenText(fileName)
                Return ts.ReadToEnd
            End Using
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Gets the file content in text
    ''' </summary>
    ''' <param name="fileName">The path of the file</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <returns>The file content in text</returns>
    Public Shadows Function GetFileString(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByVal usesBom As Boolean) As String
        Try
            Dim buffer As Byte()
            Me.ClearLastError()
            Using filestr As New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Using br As New System.IO.BinaryReader(filestr)
                    ' Reads the whole file in one call sized by GetFileSize; if that returns -1,
                    ' the negative count makes ReadBytes throw, and the Catch turns this into
                    ' String.Empty.
                    buffer = br.ReadBytes(CInt(Me.GetFileSize(fileName)))
                End Using
            End Using

            'This was needed because the GetString doesn't have a BOM parameter
            Dim encoding2 As System.Text.Encoding = encoding
            ' Only the three Unicode encoding classes are rebuilt with the caller's usesBom.
            ' UTF-16 keeps its byte order through the utf-16BE HeaderName test, UTF-32 is always
            ' rebuilt little-endian, and any other encoding is used unchanged.
            If TypeOf (encoding) Is System.Text.UTF8Encoding Then
                encoding2 = New System.Text.UTF8Encoding(usesBom)
            ElseIf TypeOf encoding Is System.Text.UnicodeEncoding Then
                encoding2 = New System.Text.UnicodeEncoding(encoding.HeaderName.Equals("utf-16BE"), usesBom)
            ElseIf TypeOf (encoding) Is System.Text.UTF32Encoding Then
                encoding2 = New System.Text.UTF32Encoding(False, usesBom)
            End If
            ' The whole buffer, including any mark bytes at its start, is handed to GetString.
            Return encoding2.GetString(buffer)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Gets file content as String
    ''' </summary>
    ''' <param name="fileName">The path to the file</param>
    ''' <param name="encoding">The encoding to use with the file</param>
    ''' <returns>Content of the file as String</returns>
    ''' <remarks>This function excludes the BOM if present.</remarks>
    Public Shadows Function GetFileString(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As String
        Try
            Me.ClearLastError()
            Dim buffer() As Byte

            Using filestr As New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                Using br As New System.IO.BinaryReader(filestr)
                    Dim offset As Integer = 0
                    ' Is compares object identity, so only the shared Encoding.Unicode and
                    ' Encoding.UTF8 instances get an offset; an equivalent new UTF8Encoding gets 0
                    ' and is decoded from the first byte.
                    If encoding Is System.Text.Encoding.Unicode Then
                        offset = 2
                    ElseIf encoding Is System.Text.Encoding.UTF8 Then
                        offset = 3
                    End If
                    ' The first bytes are skipped only when they are the byte order mark.
                    If Not br.ReadBytes(offset).SequenceEqual(encoding.GetPreamble()) Then
                        ' A mismatch rewinds so the first bytes count as content: with UTF8 and a
                        ' file starting 41 42 43, the three bytes read are not EF BB BF, so
                        ' reading restarts at 0.
                        filestr.Position = 0
                    End If
                    ' Reads whatever follows the current position: a 4-byte UTF-8 file EF BB BF 41
                    ' leaves position 3, so 4 - 3 = 1 byte is read, giving "A".
                    buffer = br.ReadBytes(CInt(Me.GetFileSize(fileName) - filestr.Position))
                End Using
            End Using

            Return encoding.GetString(buffer)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Carries the result of GetFileStringBestGuessEncoding: the decoded text, the encoding chosen
    ''' and whether a byte order mark was detected.
    ''' </summary>
    Public Class FileContentAndEncodingUsed
        Public Property FileContent As String
        Public Property UsesBOM As Boolean
        Public Property EncodingUsed As System.Text.Encoding
    End Class

    ''' <summary>
    ''' Gets file content as String
    ''' </summary>
    ''' <param name="fileName">The path to the file</param>
    ''' <returns>Content of the file as String and the encoding as System.Text.Encoding</returns>
    ''' <remarks>This function excludes the BOM if present.</remarks>
    Public Function GetFileStringBestGuessEncoding(ByVal fileName As String) As FileUtilities.FileContentAndEncodingUsed
        ' Has no Try and no ClearLastError of its own, so an exception from
        ' DiscoverFileEncodingWithoutBOM reaches the caller.
        Dim usesBom As Boolean = True

        ' The first ten bytes, decoded with Encoding.Default, go to
        ' StringUtilities.GetTextEncodingFromString; a Nothing result is taken to mean no byte
        ' order mark and starts content-based detection.
        Dim encoding As System.Text.Encoding = Common.StringUtilities.GetTextEncodingFromString(GetFirstBytesFromFile(fileName, 10))
        If encoding Is Nothing Then
            usesBom = False
            encoding = Me.DiscoverFileEncodingWithoutBOM(fileName)
        End If

        Dim fileContent As String
        ' The shared UTF8 instance is always read with usesBom True, whichever step found it. If
        ' detection also returns Nothing, GetFileString fails inside its Try, so the content is
        ' String.Empty with LastError set.
        If encoding Is System.Text.Encoding.UTF8 Then
            fileContent = Me.GetFileString(fileName, encoding, True)
        Else
            fileContent = Me.GetFileString(fileName, encoding, usesBom)
        End If

        Return New FileContentAndEncodingUsed() With {.FileContent = fileContent, .EncodingUsed = encoding, .UsesBOM = usesBom}
    End Function


    ''' <summary>
    ''' Given a file, try to find the most common encodings of a text file.
    ''' </summary>
    ''' <returns>The encoding used by the file or Nothing if not recognized</returns>
    Public Function DiscoverFileEncodingWithoutBOM(ByVal fileName As String) As System.Text.Encoding
        ' Guesses by decoding the same bytes with several encodings and comparing the resulting
        ' texts; it has no Try, so a missing file throws to the caller.
        Dim fi As New System.IO.FileInfo(fileName)
        Const maxFileLengthToCheck As Integer = 1048576
        ' At most the first 1,048,576 bytes are examined, so non-ASCII bytes beyond that point do
        ' not affect the guess.
        Dim fileLength As Integer = Math.Min(CInt(fi.Length), maxFileLengthToCheck)
        ' VB array bounds are inclusive, so the array has fileLength + 1 elements; the last stays
        ' zero and takes part in every decode below.
        Dim buffer(fileLength) As Byte
        Using fs As IO.FileStream = System.IO.File.Open(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            fs.Read(buffer, 0, fileLength)
        End Using
        Dim ascii As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding
        Dim unicode As System.Text.UnicodeEncoding = New System.Text.UnicodeEncoding(False, False)
        Dim utf8Encoding As System.Text.UTF8Encoding = New System.Text.UTF8Encoding
        Dim utf7 As System.Text.UTF7Encoding = New System.Text.UTF7Encoding()
        ' Code page 28591 maps each byte to the character of the same value, so this decode loses
        ' nothing.
        Dim iso8859_1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
        Dim properAscii As String = ascii.GetString(buffer)
        Dim properUnicode As String = unicode.GetString(buffer)
        Dim properUtf7 As String = utf7.GetString(buffer)
        Dim properUtf8 As String = utf8Encoding.GetString(buffer)
        Dim binaryDefaultString As String = System.Text.Encoding.Default.GetString(buffer)
        Dim properIso8859_1 As String = iso8859_1.GetString(buffer)

        ' All-ASCII content decodes alike in both and is reported as ISO-8859-1 here, so the ASCII
        ' branch below is reached only when these two texts differ.
        If properIso8859_1.Equals(properUtf8) Then
            Return iso8859_1
        ElseIf properAscii.Equals(properUtf8) Then
            Return System.Text.Encoding.ASCII
        ElseIf binaryDefaultString.Equals(properUtf7) Then
            Return System.Text.Encoding.Default
        End If

        ' UTF-8 decoding puts U+FFFD in place of each invalid sequence; finding none means the
        ' bytes are valid UTF-8, and the shared UTF8 instance is returned.
        Dim indexOfQuestionMark As Integer = properUtf8.IndexOf("�"c)
        If indexOfQuestionMark >= 0 Then
            ' The index found in the UTF-8 text lines up with the other decodes only while every
            ' earlier byte decoded as one character. For example, a lone byte E9 is invalid UTF-8:
            ' ASCII gives "?" there and ISO-8859-1 gives a character above 127, so Latin-1 is
            ' returned.
            If properAscii.Substring(indexOfQuestionMark, 1).Equals("?") And Asc(properIso8859_1.Substring(indexOfQuestionMark, 1)) > 127 Then
                Return iso8859_1
            End If
        Else
            Return System.Text.Encoding.UTF8
        End If


        ' Reached only when invalid UTF-8 was found and the Latin-1 test failed. Each candidate,
        ' in the order shown, is accepted if re-encoding its decoded text reproduces the buffer
        ' exactly. A buffer of odd length cannot pass the UTF-16 test, because the unpaired last
        ' byte does not survive the round trip.
        If Me.ByteArraysAreEqual(ascii.GetBytes(properAscii), buffer) Then
            Return ascii
        ElseIf Me.ByteArraysAreEqual(System.Text.Encoding.Unicode.GetBytes(properUnicode), buffer) Then
            Return unicode
        ElseIf Me.ByteArraysAreEqual(utf7.GetBytes(properUtf7), buffer) Then
            Return utf7
        ElseIf Me.ByteArraysAreEqual(utf8Encoding.GetBytes(properUtf8), buffer) Then
            Return utf8Encoding
        ElseIf Me.ByteArraysAreEqual(System.Text.Encoding.Default.GetBytes(binaryDefaultString), buffer) Then
            Return System.Text.Encoding.Default
        ElseIf Me.ByteArraysAreEqual(iso8859_1.GetBytes(properIso8859_1), buffer) Then
            Return iso8859_1
        End If


        ' Nothing means no candidate round-tripped; GetFileStringBestGuessEncoding passes it on
        ' unchanged.
        Return Nothing


    End Function


    Private Function ByteArraysAreEqual(array1 As Byte(), array2 As Byte()) As Boolean
        ' The length test comes first so the loop can index both arrays; Nothing for either
        ' argument throws NullReferenceException to the caller.
        If Not array1.Length = array2.Length Then
            Return False
        End If

        For index As Integer = 0 To (array1.Length - 1)
            If Not array1(index).Equals(array2(index)) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Shadows Function GetLastBytesFromFile(ByVal fileName As String, ByVal length As Integer) As String
        Dim mBytes(length - 1) As Byte
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default

        Try
            Me.ClearLastError()
            Using filestr As System.IO.FileStream = System.IO.File.Open(fileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                ' Seeks to the file size minus length and reads length bytes, decoded with
                ' Encoding.Default. A length larger than the file gives a negative position, which
                ' throws and yields String.Empty; a length of 0 returns an empty string.
                filestr.Position = Me.GetFileSize(fileName) - length
                filestr.Read(mBytes, 0, length)
            End Using

            Return encoding.GetString(mBytes)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    Public Shadows Function GetFirstBytesFromFile(ByVal fileName As String, ByVal length As Integer) As String
        Dim mBytes(length - 1) As Byte
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default
        Try
            Me.ClearLastError()
            Using filestr As System.IO.FileStream = System.IO.File.Open(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                ' One Read call fills at most length bytes; bytes the file does not supply stay
                ' zero and decode as Chr(0), which the signature checks rely on at fixed
                ' positions.
                filestr.Read(mBytes, 0, length)
            End Using
            Return encoding.GetString(mBytes)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetFileSize(ByVal fileName As String) As Long
        Try
            Me.ClearLastError()
            Dim fi As New System.IO.FileInfo(fileName)
            ' FileInfo.Length throws for a missing file, so -1 signals that case; callers passing
            ' the result to CInt and ReadBytes then fail inside their own Try.
            Return fi.Length
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return -1
        End Try
    End Function

    Public Function GetFileModDate(ByVal fileName As String) As String
        Try
            Me.ClearLastError()
            Dim fi As New System.IO.FileInfo(fileName)
            ' The format separates hour, minute and second with dots, so the text contains no
            ' colons; a failure returns String.Empty.
            Return Format(fi.LastWriteTime, cDateFormat)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetFileModDateAsDate(ByVal fileName As String) As Date
        Try
            Me.ClearLastError()
            Dim fi As New System.IO.FileInfo(fileName)
            ' On failure, Nothing converts to Date.MinValue; for a missing file FileInfo reports a
            ' fixed early time instead of throwing, so that case is not a failure.
            Return fi.LastWriteTime
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetFileAccessedDate(ByVal fileName As String) As String
        Try
            Me.ClearLastError()
            Dim fi As New System.IO.FileInfo(fileName)
            ' Unlike GetFileModDate, a failure returns Nothing rather than String.Empty.
            Return Format(fi.LastAccessTime, cDateFormat)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetFileAccessedDateAsDate(ByVal fileName As String) As Date
        Try
            Me.ClearLastError()
            Dim fi As New System.IO.FileInfo(fileName)
            Return fi.LastAccessTime
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Scans only the folder's own files, not subfolders, and returns a name without its folder.
    ''' The strict comparison keeps the first of equal-size files in GetFiles order; a folder with
    ''' no files, or only empty ones, gives String.Empty, as does a failure.
    ''' </summary>
    Public Function FindLargestFile(ByVal folderPath As String) As String
        Dim result As String = String.Empty
        Try
            Me.ClearLastError()
            Dim di As New System.IO.DirectoryInfo(folderPath)
            Dim lastSize As Long = 0
            Dim fis() As System.IO.FileInfo = di.GetFiles
            For Each fi As System.IO.FileInfo In fis
                If lastSize < fi.Length Then
                    result = fi.Name
                    lastSize = fi.Length
                End If
            Next fi

            Return result
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return String.Empty
        End Try
    End Function

    Public Function CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String) As Boolean
        Try
            Me.ClearLastError()
            Dim fi1 As New System.IO.FileInfo(sourceFileName)
            Dim fi2 As New System.IO.FileInfo(destinationFileName)
            Try
                ' Clearing the destination's read-only flag lets CopyTo overwrite it; a failure to
                ' change the attribute is ignored here, and any resulting problem surfaces as an
                ' exception from CopyTo.
                If fi2.Exists Then
                    If CBool(fi2.Attributes And System.IO.FileAttributes.ReadOnly) Then
                        fi2.Attributes = CType(fi2.Attributes And (Not System.IO.FileAttributes.ReadOnly), System.IO.FileAttributes)
                    End If
                End If
            Catch ex As System.Exception
                'Do nothing.
            End Try
            fi1.CopyTo(destinationFileName, True)
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function


    Public Function DeleteFile(ByVal filePath As String, ByVal testMode As Boolean, ByVal keepReadOnly As Boolean) As Boolean
        ' Both masks are empty, so only existence, the read-only rule and testMode apply.
        Return DeleteFile(filePath, String.Empty, String.Empty, testMode, keepReadOnly)
    End Function

    ''' <param name="filePath">The path to delete</param>
    ''' <param name="fileMask">DO NOT DELETE if file doesn't match this regex</param>
    ''' <param name="fileKeepMask">DO NOT DELETE this file if it matches this regex</param>
    ''' <remarks>The order of testing is Keep, Masked, ReadOnly. A Keep condition takes precedence over all other conditions</remarks>
    Public Function DeleteFile(ByVal filePath As String, ByVal fileMask As String, ByVal fileKeepMask As String, ByVal testMode As Boolean, ByVal keepReadOnly As Boolean) As Boolean
        Try
            Me.ClearLastError()
            ' Blank paths and a bare root separator are refused with a message box and False
            ' before any FileInfo is built.
            If Trim(filePath) = String.Empty Or Trim(filePath) = "\" Or Trim(filePath) = "/" Then
                MsgBox("Illegal File: " & filePath)
                Return False
            End If
            Dim fi As New System.IO.FileInfo(filePath)
            If fi.Exists = False Then
                Me._information = "Does not exist"
                Return False
            End If
            ' The regex is matched against the name only and is not anchored: a keep mask of log
            ' keeps catalog.txt as well as app.log. An invalid pattern throws ArgumentException,
            ' which the Catch turns into False with LastError set.
            If String.IsNullOrEmpty(fileKeepMask) = False Then
                Dim fileKeepMaskRegexSingle As New System.Text.RegularExpressions.Regex(fileKeepMask)
                If fileKeepMaskRegexSingle.IsMatch(fi.Name) Then
                    Me._information = "Keep"
                    Return False
                End If
            End If
            ' A file passes this step only if fileMask matches somewhere in its name; the same
            ' unanchored matching applies.
            If String.IsNullOrEmpty(fileMask) = False Then

                Dim fileMaskRegexSingle As New System.Text.RegularExpressions.Regex(fileMask)
                If fileMaskRegexSingle.IsMatch(fi.Name) = False Then
                    Me._information = "No match"
                    Return False
                End If

            End If
            If keepReadOnly = True Then
                If (fi.Attributes And System.IO.FileAttributes.ReadOnly) = _
               System.IO.FileAttributes.ReadOnly Then
                    Me._information = "read only"
                    Return False
                End If
            End If
            ' In test mode every check above still runs, and True means the file would have been
            ' deleted, but nothing changes. Otherwise the read-only flag is cleared first, because
            ' FileInfo.Delete fails on a read-only file.
            If testMode = False Then
                If (fi.Attributes And System.IO.FileAttributes.ReadOnly) = _
               System.IO.FileAttributes.ReadOnly Then
                    fi.Attributes = fi.Attributes And Not System.IO.FileAttributes.ReadOnly
                End If
                fi.Delete()
            End If
            ' True with Information empty means deleted, or deletable in test mode. False with
            ' Information set means skipped for that reason, and False with LastError set means
            ' failure.
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function

    Public Function DeleteFile(ByVal filePath As String, ByVal fileMask As String, ByVal fileKeepMask As String, ByVal daysOld As Integer, ByVal ignoreLastAccessed As Boolean, ByVal testMode As Boolean, ByVal keepReadOnly As Boolean) As Boolean
        Try
            Me.ClearLastError()
            ' The cutoff lies daysOld days before now: with daysOld 30, a file written 10 days ago
            ' is newer than the cutoff and is kept with Information "modified ...". A daysOld of 0
            ' puts the cutoff at now.
            Dim modCutoff As Date = DateAdd(DateInterval.Day, 0 - daysOld, Now)
            ' These getters clear the state again; a missing file yields a fixed early time,
            ' passes both age tests and is then reported by the mask overload as "Does not exist".
            Dim fileMod As Date = Me.GetFileModDateAsDate(filePath)
            Dim fileAccessed As Date = Me.GetFileAccessedDateAsDate(filePath)
            If fileMod > modCutoff Then
                Me._information = "modified " & CStr(fileMod)
                Return False
            End If
            ' Unless ignoreLastAccessed is set, a recent access also protects the file.
            If ignoreLastAccessed = False Then
                If fileAccessed > modCutoff Then
                    Me._information = "accessed " & CStr(fileAccessed)
                    Return False
                End If
            End If

            ' The remaining checks, the deletion and the Information value come from the mask
            ' overload, which clears the state once more before it starts.
            Return Me.DeleteFile(filePath, fileMask, fileKeepMask, testMode, keepReadOnly)
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function

    Public Function Deltree(ByVal path As String) As Boolean
        Try
            Me.ClearLastError()
            ' The guard throws into its own Catch, so an illegal path ends as False with the
            ' message in LastErrorDescription, not a dialog; Directory.Delete with True removes
            ' all contents recursively.
            If Trim(path) = String.Empty Or Trim(path) = "\" Or Trim(path) = "/" Then
                Throw New ArgumentException("Error in FileUtilities.Deltree. Illegal Dir: " & path)
            End If
            System.IO.Directory.Delete(path, True)
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function


    Public Function CreateTree(ByVal path As String) As Boolean
        Try
            ' Does not call ClearLastError, so after a success LastError may still hold an earlier
            ' exception. An empty or Nothing path returns True without creating anything, and
            ' CreateDirectory builds every missing parent level.
            If String.IsNullOrEmpty(path) Then
                Return True
            End If
            Dim di As New System.IO.DirectoryInfo(path)
            If di.Exists Then
                Return True
            End If
            System.IO.Directory.CreateDirectory(path)
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' With the error flag True, any call to this overload fails to compile; useLastEncoding is
    ''' ignored and the call forwards to the two-argument overload.
    ''' </summary>
    <Obsolete("Use the one without useLastEncoding", True)> _
    Public Function WriteBytesToFile(ByVal fileName As String, ByVal dataString As String, ByVal useLastEncoding As Boolean) As Boolean
        Return WriteBytesToFile(fileName, dataString)
    End Function

    Public Function WriteBytesToFile(ByVal fileName As String, ByVal dataString As String) As Boolean
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default

        Try
            Me.ClearLastError()
            Dim byteData As Byte()
            ' Text is encoded with the system default code page and written without a byte order
            ' mark; FileMode.Create truncates an existing file.
            byteData = encoding.GetBytes(dataString)
            Using fileStream As System.IO.FileStream = System.IO.File.Open(fileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                fileStream.Write(byteData, 0, byteData.Length)
            End Using

            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function


    Public Function WriteFileString(ByVal fileName As String, ByVal dataString As String, ByVal encoding As System.Text.Encoding, ByVal usesBom As Boolean) As Boolean
        Try
            Me.ClearLastError()
            ' Is tests identity with the shared instance, which is replaced by a UTF8Encoding
            ' whose mark setting follows usesBom; StreamWriter honours that setting when it starts
            ' the new file.
            If encoding Is System.Text.Encoding.UTF8 Then
                encoding = New System.Text.UTF8Encoding(usesBom)
            ElseIf Not usesBom Then
                If encoding Is System.Text.Encoding.BigEndianUnicode Then
                    encoding = New System.Text.UnicodeEncoding(True, False)
                ElseIf encoding Is System.Text.Encoding.Unicode Then
                    encoding = New System.Text.UnicodeEncoding(False, False)
                End If
            End If
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(fileName, False, encoding)
                If encoding Is System.Text.Encoding.UTF8 And usesBom Then
                    sw.Write(encoding.GetPreamble)
                End If
                sw.Write(dataString)
            End Using
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function

    Public Function WriteFileString(ByVal fileName As String, ByVal dataString As String, ByVal encoding As System.Text.Encoding) As Boolean
        Try
            Me.ClearLastError()
            ' With append False any existing file is overwritten, and StreamWriter writes the
            ' encoding's own preamble first, so Encoding.UTF8 gives a file that starts with a byte
            ' order mark.
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(fileName, False, encoding)
                sw.Write(dataString)
            End Using
            Return True
        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Alphabetical list of full paths to all files
    ''' </summary>
    Public Shared Function GetAllFileNames(ByVal folderPath As String) As SortedList(Of String, String)
        ' The single-argument form always searches subfolders.
        Return GetAllFileNames(folderPath, True)
    End Function

    ''' <summary>
    ''' Alphabetical list of full paths to all files
    ''' </summary>
    Public Shared Function GetAllFileNames(ByVal folderPath As String, ByVal searchInSubDirectories As Boolean) As SortedList(Of String, String)
        ' A path that is not an existing directory comes back as a one-entry list holding that
        ' path, so a file path yields itself; key and value are both the full path.
        Dim result As New SortedList(Of String, String)
        If Not System.IO.Directory.Exists(folderPath) Then
            result.Add(folderPath, folderPath)
            Return result
        End If

        ' Subfolder results are merged before this folder's files, and SortedList orders all keys,
        ' so insertion order does not change the result; exceptions such as a denied folder are
        ' not caught.
        If searchInSubDirectories Then
            For Each directory As String In System.IO.Directory.GetDirectories(folderPath)
                Dim tmp As SortedList(Of String, String) = GetAllFileNames(directory, searchInSubDirectories)
                For subIndex As Integer = 0 To (tmp.Values.Count - 1)
                    result.Add(tmp.Values(subIndex), tmp.Values(subIndex))
                Next
            Next
        End If

        For Each f As String In System.IO.Directory.GetFiles(folderPath)
            result.Add(f, f)
        Next

        Return result

    End Function


    ''' <summary>
    ''' ParamArray of full paths to files that match extensions
    ''' </summary>
    ''' <param name="fileShouldMatchThisExtension">One extension to match</param>
    ''' <returns>Must end in this extension case insensitive</returns>
    Public Function GetAllFilesMatchingExtension(ByVal folderPath As String, ByVal searchInSubDirectories As Boolean, ByVal fileShouldMatchThisExtension As String) As List(Of String)
        Dim result As New List(Of String)

        For Each keyPairVal As KeyValuePair(Of String, String) In GetAllFileNames(folderPath, searchInSubDirectories)
            ' EndsWith needs no dot: txt matches report.txt and also notatxt, so passing the
            ' extension with its dot gives an exact suffix match.
            If keyPairVal.Value.EndsWith(fileShouldMatchThisExtension, StringComparison.CurrentCultureIgnoreCase) Then
                result.Add(keyPairVal.Value)
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' ParamArray of full paths to files that match extensions
    ''' </summary>
    ''' <param name="fileShouldMatchTheseExtensions">An array of extensions, one must match</param>
    ''' <returns>Must end in this extension case insensitive</returns>
    Public Function GetAllFilesMatchingExtensions(ByVal folderPath As String, ByVal searchInSubDirectories As Boolean, ByVal fileShouldMatchTheseExtensions As String()) As List(Of String)
        Dim result As New List(Of String)

        For Each keyPairVal As KeyValuePair(Of String, String) In GetAllFileNames(folderPath, searchInSubDirectories)
            For Each fileExtensionMatch As String In fileShouldMatchTheseExtensions
                If keyPairVal.Value.EndsWith(fileExtensionMatch, StringComparison.CurrentCultureIgnoreCase) Then
                    result.Add(keyPairVal.Value)
                    ' Stopping at the first match adds a path only once, even when it ends in both
                    ' .gz and .tar.gz.
                    Exit For
                End If
            Next

        Next

        Return result

    End Function

    ''' <summary>
    ''' The file extension with a dot.
    ''' </summary>
    ''' <param name="fileName">The path to a file.</param>
    ''' <returns>The full extension with dots.</returns>
    ''' <remarks>This only returns the last extension</remarks>
    Public Function GetFileExtension(ByVal fileName As String) As String
        ' A missing file gives Nothing rather than an empty string; for an existing file the
        ' result is the last dot-suffix, such as .gz for archive.tar.gz, or an empty string when
        ' there is none.
        Dim fileInfo As New System.IO.FileInfo(fileName)
        If fileInfo.Exists = False Then
            Return Nothing
        Else
            Return fileInfo.Extension
        End If
    End Function

    ''' <summary>
    ''' Compares both files chunk by chunk, so memory use stays fixed whatever the file size; it is
    ''' Shared, keeps no error state and lets exceptions propagate.
    ''' </summary>
    Public Shared Function AreFilesExactDuplicates(ByVal fileName1 As String, ByVal fileName2 As String) As Boolean
        ' VB bounds are inclusive, so each array has 524,289 elements, of which only the first
        ' 524,288 are used.
        Dim buffer1(0 To 524288) As Byte
        Dim buffer2(0 To 524288) As Byte
        Using fs1 As IO.FileStream = System.IO.File.Open(fileName1, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Using fs2 As IO.FileStream = System.IO.File.Open(fileName2, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                ' Starting at 1 enters the loop; it ends when fs1 returns 0 and fs2 agrees, so two
                ' empty files count as duplicates.
                Dim bytesRead As Integer = 1
                While bytesRead > 0
                    bytesRead = fs1.Read(buffer1, 0, 524288)
                    ' A differing read count means the files differ in length; for two
                    ' 1,000,000-byte files the counts run 524,288, then 475,712, then 0 on both.
                    If Not fs2.Read(buffer2, 0, 524288) = bytesRead Then
                        Return False
                    End If
                    For x As Integer = 0 To bytesRead - 1
                        If Not buffer1(x) = buffer2(x) Then
                            Return False
                        End If
                    Next

                End While
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Unlike AreFilesExactDuplicates, this loads both files whole into memory and catches errors.
    ''' A missing file returns False without setting LastError, and a size above Int32.MaxValue
    ''' makes CInt throw, ending in False with LastError set.
    ''' </summary>
    Public Function AreBothFilesIdentical(ByVal fileName1 As String, ByVal fileName2 As String) As Boolean
        Try
            Me.ClearLastError()
            If New System.IO.FileInfo(fileName1).Exists = False Then
                Return False
            End If
            If New System.IO.FileInfo(fileName2).Exists = False Then
                Return False
            End If

            Dim buffer1 As Byte()
            Dim buffer2 As Byte()
            Using fileStr As New System.IO.FileStream(fileName1, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Using br As New System.IO.BinaryReader(fileStr)
                    buffer1 = br.ReadBytes(CInt(Me.GetFileSize(fileName1)))
                End Using
            End Using
            Using fileStr As New System.IO.FileStream(fileName2, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Using br As New System.IO.BinaryReader(fileStr)
                    buffer2 = br.ReadBytes(CInt(Me.GetFileSize(fileName2)))
                End Using
            End Using

            ' The lengths are compared first so the byte loop can index both arrays; a file that
            ' changed between GetFileSize and the read also fails here.
            If buffer1.Length <> buffer2.Length Then
                Return False
            End If


            For x As Integer = 0 To buffer1.Length - 1
                If buffer1(x) <> buffer2(x) Then
                    Return False
                End If
            Next x

            Return True

        Catch ex As System.Exception
            Me.SetLastError(ex)
            Return False
        End Try
    End Function

End Class
End Namespace
