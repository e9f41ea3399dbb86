' Reads a game archive's file table into a list view and extracts chosen entries to an output
' folder, inflating an entry whenever its two size fields differ. It also converts extracted TEX
' textures into DDS files. A load builds one list item per table entry, naming it from a
' hash-to-name list picked by the PC or PS4 radio button. The filter box then works on
' ItemsBackup, the saved copy of those items. Extraction reads the name, offset and sizes back
' from the item's sub-item text, so it sees only what is currently listed or selected.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Math
Imports RE7_Loc.BinaryOperations
Imports System.IO
Imports System.Runtime.CompilerServices


Public Class frmMain

    ''' <summary>
    ''' Entries are only appended here, once per table row read; nothing in this form clears them
    ''' between loads.
    ''' </summary>
    Dim fileEntries As New List(Of fileEntry)
    Dim filenamesFile As String = ""
    ''' <summary>
    ''' Holds every item from the last load, so the filter can rebuild the list after rows were
    ''' removed from it.
    ''' </summary>
    Dim ItemsBackup As New Generic.List(Of ListViewItem)

    Private Sub Filter(ByVal filterName As String)
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()
        For Each item As ListViewItem In ItemsBackup
            ' Column 1 holds the file name. An empty filter matches every item, because
            ' Contains("") is true.
            If item.SubItems(1).Text.Contains(filterName.ToLowerInvariant) Then
                lvFiles.Items.Add(item)
            End If
        Next
        lvFiles.EndUpdate()
    End Sub

    Private Sub txtFilesFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilesFilter.TextChanged
        Filter(txtFilesFilter.Text)
    End Sub

    ''' <summary>
    ''' Splits each line at the first delimiter into key and value, trimmed, with typographic
    ''' apostrophes replaced by plain ones. For example, "12345 a/b.tex" gives key "12345" and value
    ''' "a/b.tex". A line with no delimiter makes Substring(0, -1) throw. A repeated key makes Add
    ''' throw. Either error is shown in a message box and the line is skipped, so the first copy of
    ''' a key wins.
    ''' </summary>
    Private Function GetDictionary(ByVal fileIN As String, ByVal delim As String) As Dictionary(Of String, String)
        Dim tempDictionary As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(fileIN)
            Dim value As String = ""
            Dim key As String = ""
            Try
                value = line.Substring(line.IndexOf(delim) + 1)
                key = line.Substring(0, line.IndexOf(delim))
                tempDictionary.Add(key.Trim().Replace("’", "'"), value.Trim().Replace("’", "'"))
            Catch ex As Exception
                MsgBox(ex.Message & " line: " & line)
            End Try
        Next
        Return tempDictionary
    End Function

    Private Sub ReadFile(ByVal fileIn As String)
        Dim FileNames As Dictionary(Of String, String) = Nothing
        ' The name list is re-read from the startup folder on every load, according to the
        ' platform button checked at that moment.
        If rbPC.Checked = True Then
            FileNames = GetDictionary(Application.StartupPath & "\re7_pak_names_pc.list", " ")
        Else
            FileNames = GetDictionary(Application.StartupPath & "\re7_pak_names_ps4.list", " ")
        End If
        ItemsBackup.Clear()
        Dim br As New Reader(fileIn, Endian.Little, 0)
        ' The 16-byte header: four UInt32 values, and only the third, the entry count, is used
        ' below.
        Dim v1 As UInt32 = br.ReadUInt32 ' re 3000
        Dim v2 As UInt32 = br.ReadUInt32 ' first File Index 
        Dim fileCount As UInt32 = br.ReadUInt32 ' Number of files
        Dim v4 As UInt32 = br.ReadUInt32 ' 1000
        lvFiles.BeginUpdate()
        Dim knownFName As Integer = 0
        Dim unknownFname As Integer = 0
        ' Each table entry is 48 bytes, read back to back straight after the 16-byte header.
        ' fileCount - 1 widens to Long, so an archive with zero files runs no iterations.
        For i As Long = 0 To fileCount - 1
            Dim fileHash As UInt32 = br.ReadUInt32 ' name hash
            Dim seed As UInt32 = br.ReadUInt32
            Dim offset As UInt64 = br.ReadUInt64
            Dim uSize As UInt64 = br.ReadUInt64 ' lenght
            Dim cSize As UInt64 = br.ReadUInt64 ' lenght
            Dim dumm3 As UInt64 = br.ReadUInt64
            Dim dumm1 As UInt32 = br.ReadUInt32
            Dim dumm2 As UInt32 = br.ReadUInt32

            ' Keys in the name list are the hash written as a decimal string, so the lookup uses
            ' the same form.
            Dim filename As String = CStr(fileHash)
            If fileHash = 1270093082 Then txtLog.Items.Add(offset)
            ' When the lookup fails, TryGetValue resets filename, so the else branch must give it
            ' a new value.
            If FileNames.TryGetValue(CStr(fileHash), filename) = True Then
                knownFName += 1
            Else
                ' Unnamed entries are called after their offset, for example offset 4096 gives
                ' "4096.dat" at the root of the output folder.
                filename = offset & ".dat"
                unknownFname += 1
            End If
            '##############################################################################
            Dim entry As New fileEntry
            entry.id = i
            entry.cSize = cSize
            entry.uSize = uSize
            entry.offset = offset
            entry.fName = filename
            entry.dumm1 = dumm1
            entry.dumm2 = dumm2
            fileEntries.Add(entry)
            '##############################################################################
            Dim lvItem = lvFiles.Items.Add(i)
            lvItem.UseItemStyleForSubItems = False
            lvItem.SubItems.Add(filename)
            lvItem.SubItems.Add(offset)
            lvItem.SubItems.Add(cSize)
            lvItem.SubItems.Add(uSize)
            ItemsBackup.Add(lvItem)
            ' The YES/NO column comes from this field, while ExtractFile decides on inflating by
            ' comparing the two sizes instead.
            If dumm3 = 0 Then
                Dim compressedListViewSubItem = lvItem.SubItems.Add("NO")
                compressedListViewSubItem.ForeColor = Color.Green
            Else
                Dim compressedListViewSubItem = lvItem.SubItems.Add("YES")
                compressedListViewSubItem.ForeColor = Color.Red
            End If
        Next
        txtLog.Items.Add("Know filename: " & knownFName & "    Unknow Filenames: " & unknownFname)
        lvFiles.EndUpdate()
        br.Close()
    End Sub

    Private Sub btnBinaryLoad_Click(sender As Object, e As EventArgs) Handles btnBinaryLoad.Click
        Dim opPak As New OpenFileDialog
        opPak.Filter = "RE7 (*.*)|*.*"
        If opPak.ShowDialog = DialogResult.OK Then
            ' Clears the view before ReadFile, which adds the new items without clearing it first.
            lvFiles.Items.Clear()
            txtBinaryPath.Text = opPak.FileName
            ReadFile(opPak.FileName)
            btnRepack.Enabled = True
            btnExtractAll.Enabled = True
            txtLog.Items.Add("Loaded Binary File : " & txtBinaryPath.Text)
        End If
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        txtFilesFilter.Clear()
    End Sub

    ' extract single file
    Private Sub ExtractFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExtractFileToolStripMenuItem.Click
        ' One reader is shared by every selected item and is closed after the loop.
        Dim br As New Reader(txtBinaryPath.Text, Endian.Little, 0)
        For Each newfile As ListViewItem In lvFiles.SelectedItems
            ' The sub-item strings are converted implicitly to the Long and Integer parameters of
            ' ExtractFile.
            ExtractFile(br, newfile.SubItems(1).Text, newfile.SubItems(2).Text, newfile.SubItems(3).Text, newfile.SubItems(4).Text)
        Next
        br.Close()
        MsgBox("Done..", vbInformation)
    End Sub

    Private Sub MakeAPathAndFile(ByVal fileIN As String)
        ' Names in the list use forward slashes, so they are changed to backslashes before the
        ' folder part is taken.
        fileIN = fileIN.Replace("/", "\")
        Dim direname As String = Path.GetDirectoryName(fileIN) & "\"
        If Directory.Exists(direname) = False Then
            Directory.CreateDirectory(direname)
        End If
        If File.Exists(fileIN) = False Then File.Create(fileIN).Dispose()
    End Sub
    ''' <summary>
    ''' Seeks to the entry and reads csize bytes. If both sizes match, those bytes are written as
    ''' they are. Otherwise they are treated as a raw deflate stream and inflated first.
    ''' </summary>
    Private Sub ExtractFile(ByVal br As Reader, name As String, ByVal offset As Long, ByVal usize As Integer, ByVal csize As Integer)
        '####################################################
        Dim OutPath As String = txtOutFolder.Text
        MakeAPathAndFile(OutPath & name)
        '#####################################################
        br.Seek(offset)
        If csize = usize Then
            File.WriteAllBytes(OutPath & name, br.ReadBytes(csize))
        Else
            File.WriteAllBytes(OutPath & name, DeCompress(br.ReadBytes(csize)))
        End If
    End Sub

    ' extract compressed stream
    Function DeCompress(inputData As Byte()) As Byte()

        ' DeflateStream reads raw deflate data with no zlib header, so the input must start
        ' directly with deflate blocks.
        Using compressedStream As Stream = New IO.Compression.DeflateStream(New MemoryStream(inputData), IO.Compression.CompressionMode.Decompress)
            Using resultStream As New IO.MemoryStream()
                compressedStream.CopyTo(resultStream)
                Return resultStream.ToArray()
            End Using
        End Using

    End Function
    ' compress a stream and return a new stream
    Function Compress(inputData() As Byte) As Byte()
        Dim reBuffer As Byte()
        Using memoryStream As New MemoryStream
            ' leaveOpen is True so that closing the deflate stream, which writes its final block,
            ' leaves memoryStream readable for the copy below.
            Dim objDeflateStream As New System.IO.Compression.DeflateStream(memoryStream, IO.Compression.CompressionMode.Compress, True)
            objDeflateStream.Write(inputData, 0, inputData.Length)
            objDeflateStream.Flush()
            objDeflateStream.Close()

            ' Sized from the stream length after closing, so the buffer holds the whole compressed
            ' output.
            reBuffer = New Byte(CInt(memoryStream.Length - 1)) {}
            memoryStream.Position = 0
            memoryStream.Read(reBuffer, 0, reBuffer.Length)
            memoryStream.Flush()
            memoryStream.Close()
            objDeflateStream.Close()
        End Using
        Return reBuffer
    End Function

    Private Sub btnExtractAll_Click(sender As Object, e As EventArgs) Handles btnExtractAll.Click
        '###################################################################################################################################
        Dim br As New Reader(txtBinaryPath.Text, Endian.Little, 0)
        For Each newfile As ListViewItem In lvFiles.Items
            ExtractFile(br, newfile.SubItems(1).Text, newfile.SubItems(2).Text, newfile.SubItems(3).Text, newfile.SubItems(4).Text)
        Next
        br.Close()
        MsgBox("Done..", vbInformation)
    End Sub

    Private Sub btnExtractTextures_Click(sender As Object, e As EventArgs) Handles btnExtractTextures.Click
        Dim d As New DirectoryInfo(txtOutFolder.Text)
        ' Searches the output folder and all its subfolders for extracted textures whose names
        ' contain ".tex.".
        Dim Files As IO.FileInfo() = d.GetFiles("*.tex.*", SearchOption.AllDirectories)
        For Each x As IO.FileInfo In Files
            ' Skips the .dds files that an earlier run wrote beside the textures.
            If x.Extension <> ".dds" Then MakeDDS(x.FullName)
        Next
        MsgBox("Done..", vbInformation)
    End Sub

    ''' <summary>
    ''' Builds a DDS file beside a TEX file: a header template from resources, followed by the
    ''' texture data copied from the TEX body, with header fields then patched in place. If the
    ''' format can't be matched, the new file is deleted. Errors are shown in a message box.
    ''' </summary>
    Private Sub MakeDDS(ByVal fname As String)
        Try
            File.Create(fname & ".dds").Dispose()
            Dim br As New Reader(fname, Endian.Little, 0)
            Dim bw As New Writer(fname & ".dds", Endian.Little, 0)

            Dim magic As UInt32 = br.ReadUInt32 ' 54 45 58 00 = TEX
            Dim v2 As UInt32 = br.ReadUInt32 ' V15 of the TEX file
            Dim width As UInt16 = br.ReadUInt16 ' Width of texture
            Dim height As UInt16 = br.ReadUInt16 ' height texture
            Dim v4 As UInt16 = br.ReadUInt16 ' just a WORD (2 bytes) very small value ??? may be texture's depth
            Dim mipmapCount As SByte = br.ReadInt8 ' should be a number of mipmap levels(s) , but 0 for all UTM files ?????
            Dim v6 As SByte = br.ReadInt8 ' of DDS. 0xB-0xD = DXT1; other - 0xFF:0xFF:0xFF:0xFF = DXT5 : 0x20 = small(egc tex.10) or LUT(egc chr/gc031/tex.15 or tex.16) DDS for shooting particles and/or on-screen effects
            Dim texFmt As UInt64 = br.ReadUInt64
            Dim texUnk As UInt64 = br.ReadUInt64
            Dim startOfSection As UInt64 = br.ReadUInt64
            Dim DataLen As UInt32 = br.ReadUInt32
            Dim EndSection As UInt32 = br.ReadUInt32
            ' Texture data starts at the offset stored in the TEX header, not right after the
            ' fields read above.
            br.Seek(startOfSection)

            ' The data size decides the format. For a 256x256 texture, 32768 bytes is half a byte
            ' per pixel and picks DXT1, and 65536 bytes is one byte per pixel and picks DXT5. CInt
            ' keeps the UInt16 product from overflowing, for example 1024*1024.
            If (CInt(width) * height) = EndSection * 2 Then
                bw.Write(My.Resources.DXT1)
                bw.Write(br.ReadBytes(EndSection))
            ElseIf (CInt(width) * height) = EndSection Then
                bw.Write(My.Resources.DXT5)
                bw.Write(br.ReadBytes(EndSection))
            Else
                txtLog.Items.Add("File " & fname & " has unknow DDS format!.")
                br.Close()
                bw.Close()
                File.Delete(fname & ".dds")
                Exit Sub
            End If
            ' Patches the standard DDS header: height at 12, width at 16 and linear size at 20,
            ' which follow one another. The mipmap count is at 28.
            bw.Seek(12)
            bw.WriteUInt32(height)
            bw.WriteUInt32(width)
            bw.WriteUInt32(EndSection)
            bw.Seek(28)
            bw.WriteUInt32(mipmapCount)
            bw.Seek(88)
            ' Offset 88 is the pixel format's bit-count field. For example, DataLen 1024 with
            ' width 256 gives 8*1024/256 = 32.
            bw.WriteUInt32(8 * DataLen / width)
            br.Close()
            bw.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnRepack_Click(sender As Object, e As EventArgs) Handles btnRepack.Click
    End Sub

    Private Sub btnDEcompress_Click(sender As Object, e As EventArgs) Handles btnDEcompress.Click
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' MurMur3 hashcode.
    ''' </summary>
    Public Shared Function r7gethash(ByVal m_String As String, ByVal seed As UInt32) As UInt32

        Dim m_Input_HashCode As UInt32 = 0
        ' Hashes the UTF-16 little-endian bytes of the string with 32-bit MurmurHash3 and the
        ' given seed, so the same text with another seed gives another hash.
        Dim m_Bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(m_String)
        Using m_Stream As New System.IO.MemoryStream(m_Bytes)
            m_Input_HashCode = HashDepot.MurmurHash3.Hash32(m_Stream, seed)
        End Using
        Return m_Input_HashCode
    End Function

    Private Sub btnOutFolder_Click(sender As Object, e As EventArgs) Handles btnOutFolder.Click
        Dim dialog = New FolderBrowserDialog()
        dialog.SelectedPath = txtOutFolder.Text
        If dialog.ShowDialog() = DialogResult.OK Then
            ' ExtractFile joins the folder and the name directly, so the folder ends in a separator.
            txtOutFolder.Text = dialog.SelectedPath + Path.DirectorySeparatorChar
        End If
    End Sub

    Private Sub rbPC_CheckedChanged(sender As Object, e As EventArgs) Handles rbPC.CheckedChanged
        filenamesFile = ""
    End Sub

    Private Sub rbPS4_CheckedChanged(sender As Object, e As EventArgs) Handles rbPS4.CheckedChanged
        filenamesFile = ""
    End Sub
End Class
