''' <summary>
''' Tests for ixdeNia.Zipper that build archives from a per-instance temporary folder and then
''' reopen them with ZipFile to compare entry names and bytes. The constructor seeds the folder with
''' a text file, a binary file and an empty file, and Dispose deletes the folder again. The Zipper
''' tests call Create, then AddFile or AddFolder, then Close, in that order.
''' </summary>
Public Class ZipperTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the GUID suffix gives every test its own
    ''' folder.
    ''' </summary>
    Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "zipper-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(stFolder)
        File.WriteAllText(Path.Combine(stFolder, "notes.txt"), "operator notes")
        ' The byte 250 checks that bytes outside the ASCII range survive the round trip.
        File.WriteAllBytes(Path.Combine(stFolder, "trace.cap"), New Byte() {0, 1, 2, 250})
        ' Zero-length file, used to check that empty entries are still written.
        File.WriteAllText(Path.Combine(stFolder, "empty.txt"), "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes any archive a test wrote inside the folder.
        Directory.Delete(stFolder, True)
    End Sub

    Private Shared Function ReadBack(stZip As String) As Dictionary(Of String, Byte())
        Dim entries As New Dictionary(Of String, Byte())
        Using zf As New ZipFile(stZip)
            For Each entry As ZipEntry In zf
                Using ms As New MemoryStream()
                    zf.GetInputStream(entry).CopyTo(ms)
                    ' Add throws on a repeated key, so a duplicated entry name fails the test.
                    entries.Add(entry.Name, ms.ToArray())
                End Using
            Next
        End Using
        Return entries
    End Function

    <Fact>
    Public Sub ArchiveInTheScannedFolderReadsBackWithSubFolderAndFilter()
        Dim stZip = Path.Combine(stFolder, "report.zip")
        Dim z As New ixdeNia.Zipper()
        z.Create(stZip)
        z.AddFile(Path.Combine(stFolder, "trace.cap"), "capture")
        z.AddFolder(stFolder, ".txt")
        z.Close()

        Dim entries = ReadBack(stZip)
        ' Keys are sorted so entry order does not matter, and the ".txt" filter keeps trace.cap
        ' and report.zip out of the root.
        Assert.Equal({"capture/trace.cap", "empty.txt", "notes.txt"}, entries.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal(New Byte() {0, 1, 2, 250}, entries("capture/trace.cap"))
        Assert.Equal("operator notes", Text.Encoding.ASCII.GetString(entries("notes.txt")))
        Assert.Empty(entries("empty.txt"))
    End Sub

    <Fact>
    Public Sub ZipFolderLeavesOutTheArchiveItWrites()
        Dim stZip = Path.Combine(stFolder, "all.zip")
        Call New ixdeNia.Zipper().ZipFolder(stZip, stFolder)
        Assert.Equal({"empty.txt", "notes.txt", "trace.cap"}, ReadBack(stZip).Keys.OrderBy(Function(k) k).ToArray())
    End Sub

    <Fact>
    Public Sub ZipfileHoldsTheOneFile()
        ' The archive lives outside stFolder, so Dispose would not remove it and Finally does.
        Dim stZip = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        Try
            Call New ixdeNia.Zipper().Zipfile(stZip, Path.Combine(stFolder, "notes.txt"))
            Assert.Equal({"notes.txt"}, ReadBack(stZip).Keys.ToArray())
        Finally
            File.Delete(stZip)
        End Try
    End Sub

    <Fact>
    Public Sub MissingFileThrowsAndMissingFolderThrows()
        Dim z As New ixdeNia.Zipper()
        z.Create(Path.Combine(stFolder, "bad.zip"))
        Assert.Throws(Of FileNotFoundException)(Function() z.AddFile(Path.Combine(stFolder, "absent.txt")))
        Assert.Throws(Of DirectoryNotFoundException)(Function() z.AddFolder(Path.Combine(stFolder, "absent")))
        z.Close()
    End Sub
End Class
