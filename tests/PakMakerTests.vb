Imports System.Text

''' <summary>
''' Drives the pak maker on a folder holding one top-level file and two files in subfolders, then
''' opens its output in the pak tool form to check the round trip. The constructor writes the files
''' and chooses the folder through the folder dialog, so every test starts with the list already
''' filled. Hash returns, as decimal text, the MurmurHash3 value with seed 0xFFFFFFFF of a name's
''' UTF-16 bytes.
''' </summary>
Public Class PakMakerTests
    Implements IDisposable

    Private ReadOnly files As New TestFiles
    Private ReadOnly inFolder As String = Path.Combine(files.Folder, "in")
    Private ReadOnly pak As String = Path.Combine(files.Folder, "patch.pak")
    Private ReadOnly contents As New Dictionary(Of String, Byte()) From {
        {"a.txt", Encoding.ASCII.GetBytes("first")},
        {"Sub/B.bin", {0, 1, 2, 3}},
        {"Sub/deep/c.dat", Encoding.ASCII.GetBytes("third file")}}
    Private ReadOnly maker As New frmPatcher

    Sub New()
        For Each content In contents
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(inFolder, content.Key)))
            File.WriteAllBytes(Path.Combine(inFolder, content.Key), content.Value)
        Next
        maker.Show()
        ' The folder dialog is answered OK with inFolder as its selection.
        Dialogs.Answer("OK", AddressOf maker.btnOutFolder.PerformClick, inFolder)
    End Sub

    Private Shared Function Hash(name As String) As String
        Return CStr(HashDepot.MurmurHash3.Hash32(New MemoryStream(Encoding.Unicode.GetBytes(name)), &HFFFFFFFFUI))
    End Function

    <Fact>
    Public Sub OpenFolderListsEveryFileWithItsRelativePathAndHashes()
        ' The folder box keeps a trailing separator after the chosen folder.
        Assert.Equal(inFolder & Path.DirectorySeparatorChar, maker.txtOutFolder.Text)
        Dim rows = maker.lvFiles.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems(1).Text & " " & item.SubItems(2).Text & " " & item.SubItems(3).Text)
        ' Each expected row is the relative path as written in contents, its lower-case hash, then
        ' its upper-case hash. Both sides are sorted because the test fixes no order for the list.
        Dim expected = contents.Keys.Select(Function(name) name & " " & Hash(name.ToLower()) & " " & Hash(name.ToUpper()))
        Assert.Equal(expected.OrderBy(Function(row) row), rows.OrderBy(Function(row) row))
    End Sub

    <Fact>
    Public Sub SaveFilePutsTheChosenFileInTheBox()
        Dialogs.Answer("Save", AddressOf maker.btnBinaryLoad.PerformClick, pak)
        Assert.Equal(pak, maker.txtBinaryPath.Text)
    End Sub

    <Fact>
    Public Sub PakMakerWritesAnArchiveThatThePakToolOpensAndExtracts()
        maker.txtBinaryPath.Text = pak
        ' Answering No to the confirmation writes nothing, and Yes writes the archive.
        Dialogs.Answer("No", AddressOf maker.btnMakePatch.PerformClick)
        Assert.False(File.Exists(pak))
        Dialogs.Answer("Yes", AddressOf maker.btnMakePatch.PerformClick)
        ' The header starts with four UInt32 values, the third of which is 3, one for each input
        ' file.
        Assert.Equal({&H414B504BUI, 4UI, 3UI, 0UI}, Enumerable.Range(0, 4).Select(Function(i) BitConverter.ToUInt32(File.ReadAllBytes(pak), 4 * i)))

        ' Only a.txt and c.dat are listed, keyed by their lower-case hashes, so B.bin stays
        ' unnamed.
        files.WriteNames("re7_pak_names_pc.list", Hash("a.txt") & " a.txt", Hash("sub/deep/c.dat") & " Sub/deep/c.dat")
        Dim outFolder = Path.Combine(files.Folder, "out") & Path.DirectorySeparatorChar
        Using tool As New frmMain
            tool.Show()
            Dialogs.Answer("Open", AddressOf tool.btnBinaryLoad.PerformClick, pak)
            tool.txtOutFolder.Text = outFolder
            Dialogs.Answer("OK", AddressOf tool.btnExtractAll.PerformClick)
            ' The one entry that has a .dat name and no folder is the unnamed B.bin, and its
            ' extracted bytes must match.
            Dim unnamed = tool.lvFiles.Items.Cast(Of ListViewItem).Single(Function(item) item.SubItems(1).Text.EndsWith(".dat") AndAlso Not item.SubItems(1).Text.Contains("/")).SubItems(1).Text
            Assert.Equal(contents("Sub/B.bin"), File.ReadAllBytes(outFolder & unnamed))
        End Using
        Assert.Equal(contents("a.txt"), File.ReadAllBytes(outFolder & "a.txt"))
        Assert.Equal(contents("Sub/deep/c.dat"), File.ReadAllBytes(outFolder & "Sub/deep/c.dat"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        maker.Close()
        files.Dispose()
    End Sub
End Class
