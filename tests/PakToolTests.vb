Imports System.IO.Compression

''' <summary>
''' Builds a two-entry pak in the constructor and checks how the pak tool form lists, names, filters
''' and extracts it. The header is four UInt32 values (16 bytes) and is followed by two 48-byte
''' records from WriteEntry, so data begins at 16 + 2 × 48 = 112. The 12-byte stored entry sits
''' there, and the deflated one follows at 124. Entry names come from the names list of the checked
''' platform, which TestFiles writes beside the program and restores on Dispose.
''' </summary>
Public Class PakToolTests
    Implements IDisposable

    ' The archive holds a stored entry that the names list doesn't know, then a Deflate-compressed
    ' entry that the list names under a folder path.
    Private ReadOnly files As New TestFiles
    Private ReadOnly pak As String = Path.Combine(files.Folder, "test.pak")
    Private ReadOnly outFolder As String = Path.Combine(files.Folder, "out") & Path.DirectorySeparatorChar
    Private ReadOnly storedData As Byte() = Text.Encoding.ASCII.GetBytes("stored entry")
    Private ReadOnly textData As Byte() = Text.Encoding.ASCII.GetBytes(String.Concat(Enumerable.Repeat("compressed entry ", 20)))
    Private ReadOnly deflated As Byte()
    Private ReadOnly tool As New frmMain

    Sub New()
        ' The PC list names hash 4242 and the PS4 list names hash 77, so which entry gets a name
        ' depends on the platform.
        files.WriteNames("re7_pak_names_pc.list", "4242 data/sub/text.bin")
        files.WriteNames("re7_pak_names_ps4.list", "77 ps4/name.bin")
        Using memory As New MemoryStream
            ' The DeflateStream is closed before ToArray so that all compressed bytes reach the
            ' MemoryStream. ToArray still works on a closed MemoryStream.
            Using deflate As New DeflateStream(memory, CompressionMode.Compress)
                deflate.Write(textData, 0, textData.Length)
            End Using
            deflated = memory.ToArray()
        End Using
        Using writer As New BinaryWriter(File.Create(pak))
            ' The third value, 2, is the entry count that matches the two rows the tests expect.
            For Each value In {3000UI, 0UI, 2UI, 1000UI}
                writer.Write(value)
            Next
            ' Offset 112 is where the records end. The entry is stored, so both sizes are 12 and
            ' the flag is 0.
            WriteEntry(writer, 77, 112, storedData.Length, storedData.Length, 0)
            WriteEntry(writer, 4242, 112 + storedData.Length, deflated.Length, textData.Length, 1)
            writer.Write(storedData)
            writer.Write(deflated)
        End Using
        tool.Show()
    End Sub

    ''' <summary>
    ''' Writes one 48-byte record: hash, a zero UInt32, offset, compressed size, size, compressed
    ''' flag, and a zero UInt64.
    ''' </summary>
    Private Shared Sub WriteEntry(writer As BinaryWriter, hash As UInteger, offset As ULong, compressedSize As ULong, size As ULong, compressed As ULong)
        writer.Write(hash)
        writer.Write(0UI)
        writer.Write(offset)
        writer.Write(compressedSize)
        writer.Write(size)
        writer.Write(compressed)
        writer.Write(0UL)
    End Sub

    Private Sub OpenArchive()
        Dialogs.Answer("Open", AddressOf tool.btnBinaryLoad.PerformClick, pak)
    End Sub

    Private Function Rows() As String()()
        ' Returns the text of every column of each row, in list order.
        Return tool.lvFiles.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub OpenFileListsTheEntriesAndNamesTheKnownOnes()
        OpenArchive()
        Assert.Equal(pak, tool.txtBinaryPath.Text)
        ' An unlisted entry is named by its offset plus .dat. The columns are index, name, offset,
        ' size, compressed size and compressed flag.
        Assert.Equal({"0", "112.dat", "112", "12", "12", "NO"}, Rows()(0))
        Assert.Equal({"1", "data/sub/text.bin", "124", CStr(textData.Length), CStr(deflated.Length), "YES"}, Rows()(1))
        ' The log reports one known and one unknown name, with the spelling and spacing the form
        ' writes.
        Assert.Contains("Know filename: 1    Unknow Filenames: 1", tool.txtLog.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub NamesComeFromTheListOfTheCheckedPlatform()
        ' With PS4 checked, hash 77 gets its name and 4242 falls back to 124.dat.
        tool.rbPS4.Checked = True
        OpenArchive()
        Assert.Equal({"ps4/name.bin", "124.dat"}, Rows().Select(Function(row) row(1)))
    End Sub

    <Fact>
    Public Sub FilterNarrowsTheListAndClearBringsItAllBack()
        OpenArchive()
        ' Matching ignores case: SUB finds data/sub/text.bin. A filter that matches nothing
        ' empties the list, and the filter button clears the box and brings back both rows.
        tool.txtFilesFilter.Text = "SUB"
        Assert.Equal({"data/sub/text.bin"}, Rows().Select(Function(row) row(1)))
        tool.txtFilesFilter.Text = "nothing"
        Assert.Empty(Rows())
        tool.btnFilter.PerformClick()
        Assert.Equal("", tool.txtFilesFilter.Text)
        Assert.Equal(2, Rows().Length)
    End Sub

    <Fact>
    Public Sub OpenFolderPutsTheChosenFolderInTheBoxWithASeparator()
        ' The chosen folder gets a trailing separator in the box.
        Dialogs.Answer("OK", AddressOf tool.btnOutFolder.PerformClick, files.Folder)
        Assert.Equal(files.Folder & Path.DirectorySeparatorChar, tool.txtOutFolder.Text)
    End Sub

    <Fact>
    Public Sub UnpackAllCopiesStoredEntriesAndInflatesCompressedOnes()
        OpenArchive()
        tool.txtOutFolder.Text = outFolder
        ' Extracting opens exactly one dialog. The stored entry is copied as is, and the deflated
        ' one must inflate back to textData.
        Assert.Equal(1, Dialogs.Answer("OK", AddressOf tool.btnExtractAll.PerformClick))
        Assert.Equal(storedData, File.ReadAllBytes(outFolder & "112.dat"))
        Assert.Equal(textData, File.ReadAllBytes(outFolder & "data/sub/text.bin"))
    End Sub

    <Fact>
    Public Sub ExtractFileWritesTheSelectedEntriesOnly()
        OpenArchive()
        tool.txtOutFolder.Text = outFolder
        ' Only the second row is selected, so 112.dat must not be written.
        tool.lvFiles.Items(1).Selected = True
        Dialogs.Answer("OK", AddressOf tool.ExtractFileToolStripMenuItem.PerformClick)
        Assert.Equal(textData, File.ReadAllBytes(outFolder & "data/sub/text.bin"))
        Assert.False(File.Exists(outFolder & "112.dat"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tool.Close()
        files.Dispose()
    End Sub
End Class
