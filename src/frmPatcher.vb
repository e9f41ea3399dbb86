' Builds a single patch file from every file under a chosen folder. Choosing a folder fills the
' list view with each file's relative, slash-separated path and two MurmurHash3 hashes of it, one
' lower-cased and one upper-cased. Making the patch reads the list view back, so it is the only
' state shared between the handlers. The output is a 16-byte header, then a 48-byte table entry
' per file, then the file data, with the table filled in last.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports HashDepot

Public Class frmPatcher
    Private Sub btnOutFolder_Click(sender As Object, e As EventArgs) Handles btnOutFolder.Click
        Dim dialog = New FolderBrowserDialog()
        dialog.SelectedPath = "E:\PS4\RE7\EXTRACTED\"
        If dialog.ShowDialog() = DialogResult.OK Then
            lvFiles.Items.Clear()
            ' The trailing separator keeps the prefix removal in PopulateList working.
            txtOutFolder.Text = dialog.SelectedPath.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar
            PopulateList(txtOutFolder.Text)
        End If
    End Sub
    Private Sub PopulateList(path As String)
        Dim info = New IO.DirectoryInfo(path)
        Dim allFiles = info.GetFiles("*.*", SearchOption.AllDirectories)
        Dim i As Integer = 0
        For Each fil In allFiles
            ' Removing the folder prefix only leaves a clean relative path when the folder ends in
            ' the directory separator.
            Dim rPath = fil.FullName.Replace(path, "").Replace("\", "/")
            ' Both hashes use the relative path with forward slashes and the seed &HFFFFFFFF, so
            ' both depend on the folder prefix having been removed cleanly.
            Dim hashlower = r7gethash(rPath.ToLower(), &HFFFFFFFFUI)
            Dim hashupper = r7gethash(rPath.ToUpper(), &HFFFFFFFFUI)
            Dim item = lvFiles.Items.Add(CStr(i))
            item.UseItemStyleForSubItems = False
            item.SubItems.Add(rPath)
            item.SubItems.Add(CStr(hashlower))
            item.SubItems.Add(CStr(hashupper))
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Hashes the UTF-16 little-endian bytes of the string with 32-bit MurmurHash3, so each
    ''' character adds two bytes; "a/b" hashes six bytes.
    ''' </summary>
    Public Shared Function r7gethash(ByVal m_String As String, ByVal seed As UInteger) As UInteger
        Dim num As UInteger = 0
        Dim bytes() As Byte = Encoding.Unicode.GetBytes(m_String)
        Using stream As MemoryStream = New MemoryStream(bytes)
            num = MurmurHash3.Hash32(stream, seed)
        End Using
        Return num
    End Function
    Private Sub btnBinaryLoad_Click(sender As Object, e As EventArgs) Handles btnBinaryLoad.Click
        Dim dialog = New SaveFileDialog()
        dialog.Filter = "RE7 (*.*)|*.*"
        If dialog.ShowDialog() = DialogResult.OK Then
            txtBinaryPath.Text = dialog.FileName
        End If
    End Sub
    Private Sub btnMakePatch_Click(sender As Object, e As EventArgs) Handles btnMakePatch.Click
        If MessageBox.Show("Please make sure you know all filesnames you want to pack!If you want to pack unk files, game will ignore them, since this is make patch file tool, not repacker!! So do you want to continue ??", "No Unknow Files", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        If File.Exists(txtBinaryPath.Text) Then
            File.Delete(txtBinaryPath.Text)
        End If
        ' Leaves an empty file at the path before the writer opens it at offset zero.
        File.Create(txtBinaryPath.Text).Dispose()
        Dim fileList As List(Of fileEntry) = New List(Of fileEntry)()
        Dim binwriter = New BinaryOperations.Writer(txtBinaryPath.Text, BinaryOperations.Endian.Little, 0L)
        ' The header holds four UInt32 values (a fixed constant, 4, the entry count and 0), making
        ' 16 bytes, which is why the table later starts at offset 16.
        binwriter.WriteUInt32(1095454795UI)
        binwriter.WriteUInt32(4)
        binwriter.WriteUInt32(CUInt(lvFiles.Items.Count))
        binwriter.WriteUInt32(0)
        ' Each entry is 4+4+8+8+8+8+4+4 = 48 bytes; with three files the data starts at 16 + 144 =
        ' 160.
        binwriter.Seek(48 * lvFiles.Items.Count + binwriter.Position)

        For Each it As ListViewItem In lvFiles.Items

            Dim f = New fileEntry()
            Dim filename = txtOutFolder.Text + it.SubItems(1).Text
            Dim lhash = it.SubItems(2).Text
            Dim uhash = it.SubItems(3).Text

            Dim filedata As Byte() = System.IO.File.ReadAllBytes(filename)
            f.fName = it.SubItems(1).Text
            ' The absolute offset is captured before the data is written, and kept as text until
            ' the table pass converts it back.
            f.offset = CStr(binwriter.Position)
            f.uSize = CStr(filedata.Length)
            f.fNameLower = lhash
            f.fNameUpper = uhash
            fileList.Add(f)
            binwriter.Write(filedata)
        Next
        ' The table is written in list-view order, matching the data order, so entry n describes
        ' the nth data block.
        binwriter.Seek(16L)
        For Each it As fileEntry In fileList
            binwriter.WriteUInt32(CUInt(it.fNameLower))
            binwriter.WriteUInt32(CUInt(it.fNameUpper))
            binwriter.WriteUInt64(CULng(it.offset))
            binwriter.WriteUInt64(CULng(it.uSize))
            ' Both size slots get the same length because the data is written exactly as read.
            binwriter.WriteUInt64(CULng(it.uSize))
            binwriter.WriteUInt64(0)
            binwriter.WriteUInt32(0)
            binwriter.WriteUInt32(0)

        Next
        binwriter.Close()
    End Sub
End Class
