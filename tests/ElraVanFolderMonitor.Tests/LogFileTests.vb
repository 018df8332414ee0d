Imports System.Reflection
Imports ElraVan.Common

''' <summary>
''' The log file's writer, and the file helpers beside it.
''' </summary>
Public Class LogFileTests
    <Fact>
    Public Sub AnEntryThatCannotBeWrittenWaitsForTheFileAndIsDroppedAfterItsRetries()
        ' A folder is created where the log file should be, so every write to that path fails
        ' until the folder is deleted.
        Dim file = Path.Combine(NewFolder(), "log.txt")
        Directory.CreateDirectory(file)
        Dim logger As New Logger(file, False, False, False)
        ' FlushLogData is private and is reached through reflection, so each call is one write
        ' attempt.
        Dim flush = Sub() GetType(Logger).GetMethod("FlushLogData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(logger, Nothing)
        logger.AddEntry("first")
        flush()
        flush()
        flush()
        logger.AddEntry("second")
        flush()
        ' After three failed flushes "first" is gone and only "second" waits. The file later
        ' holding just "second" shows that the older entry was dropped rather than delayed.
        Assert.Equal(1, GetField(Of IList)(logger, "_logEntries").Count)

        Directory.Delete(file)
        flush()
        Assert.Equal({"second"}, IO.File.ReadAllLines(file))
        logger.Dispose()
    End Sub

    <Fact>
    Public Sub FilesCompareOnEveryByteAndTextIsReadAndWrittenInItsOwnEncoding()
        Dim folder = NewFolder()
        Dim write = Function(name As String, bytes As Byte()) As String
                        IO.File.WriteAllBytes(Path.Combine(folder, name), bytes)
                        Return Path.Combine(folder, name)
                    End Function
        ' The two files differ only in a trailing zero byte, which must still make them unequal.
        Assert.False(FileUtilities.AreFilesExactDuplicates(write("zero", {1, 2, 0}), write("short", {1, 2})))

        Dim utilities As New FileUtilities
        Assert.Equal("abc", utilities.GetFileString(write("plain", {97, 98, 99}), Text.Encoding.UTF8))
        ' A UTF-8 byte-order mark is skipped, so both files read as the same three letters.
        Assert.Equal("abc", utilities.GetFileString(write("bom", {&HEF, &HBB, &HBF, 97, 98, 99}), Text.Encoding.UTF8))
        Assert.Equal("café", utilities.GetFileStringBestGuessEncoding(write("latin", {99, 97, 102, &HE9})).FileContent)
        For Each encoding In {Text.Encoding.UTF8, Text.Encoding.Unicode}
            Dim written = Path.Combine(folder, encoding.WebName)
            ' With True, the encoding's preamble is written ahead of the text, as the byte
            ' comparison checks.
            utilities.WriteFileString(written, "abc", encoding, True)
            Assert.Equal(encoding.GetPreamble().Concat(encoding.GetBytes("abc")), IO.File.ReadAllBytes(written))
        Next
    End Sub
End Class
