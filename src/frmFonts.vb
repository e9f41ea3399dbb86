' Converts font files in both directions through an external command-line tool unpacked from the
' application's resources, and previews .ttf fonts. On load, the tool is written once to the
' user's application data folder, and its path is kept in pathToFonter. FontFileManager then runs
' it with a quoted source and target path. btnMakeTTF has the tool turn a .oft.1 file into an
' unsuffixed temporary file, then copies that file to a .ttf without its first four bytes.
' btnMakeOTF does the reverse: it writes a four-byte value ahead of the TTF bytes and has the tool
' produce the .oft.1. Previewing loads the font into a private collection and draws sample text
' onto PictureBox1.
Imports RE7_Loc.BinaryOperations
Imports System.IO
Imports System.Drawing.Text
Imports System.Drawing

Public Class frmFonts

    ''' <summary>
    ''' Path of the unpacked tool; it stays empty until the Load handler sets it, so FontFileManager
    ''' depends on Load having run.
    ''' </summary>
    Dim pathToFonter As String = ""

    Public Enum Fonttask
        decrypt
        encrypt
    End Enum

    ''' <summary>
    ''' Runs the tool and blocks until it exits, with fromFile and toFile each wrapped in double
    ''' quotes so paths with spaces stay single arguments. It returns False after showing the
    ''' message if starting or waiting throws; the tool's exit code is not read, so True only means
    ''' the tool ran.
    ''' </summary>
    Private Function FontFileManager(fromFile As String, toFile As String) As Boolean
        Try
            Dim args As String = Chr(34) & fromFile & Chr(34) & " " & Chr(34) & toFile & Chr(34)
            Dim myProcess As New Process()
            myProcess.StartInfo.FileName = pathToFonter
            myProcess.StartInfo.Arguments = args
            myProcess.StartInfo.UseShellExecute = False
            myProcess.StartInfo.RedirectStandardOutput = True
            myProcess.StartInfo.CreateNoWindow = True
            myProcess.Start()
            ' The output is read so that the tool never stalls on a full pipe, and the tool is
            ' waited for, so its file is whole when the caller reads it.
            myProcess.StandardOutput.ReadToEnd()
            myProcess.WaitForExit()
            myProcess.Dispose()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub frmFonts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tool is written from resources only when it is missing, so an existing copy is kept;
        ' both branches set the same path.
        If File.Exists(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\RE7_Fonts_CryptTool.dll") = False Then

            File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\RE7_Fonts_CryptTool.dll", My.Resources.RE7_Fonts_CryptTool)
            pathToFonter = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\RE7_Fonts_CryptTool.dll"
        Else
            pathToFonter = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\RE7_Fonts_CryptTool.dll"
        End If
    End Sub

    Private Sub btnLoadFile_Click(sender As Object, e As EventArgs) Handles btnLoadFile.Click
        Dim LoadFile As OpenFileDialog = New OpenFileDialog()
        LoadFile.Filter = "Fonts Files (*.*)|*.*"

        If LoadFile.ShowDialog() = DialogResult.OK Then
            txtLoadedFile.Text = LoadFile.FileName
            ' The ending is compared in lower case, so .TTF also enables the preview, which feeds
            ' the loaded file straight to PrivateFontCollection.
            If LoadFile.FileName.ToLower.EndsWith(".ttf") Then
                btnFontPrev.Enabled = True
            Else
                btnFontPrev.Enabled = False
            End If
            ' Refresh clears any earlier preview drawn directly onto the picture box.
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub btnMakeTTF_Click(sender As Object, e As EventArgs) Handles btnMakeTTF.Click
        ' Example: C:\f\menu.oft.1 gives tmpFonter C:\f\menu as the tool's output, and
        ' C:\f\menu.ttf as the final file.
        Dim tmpFonter As String = txtLoadedFile.Text.Replace(".oft.1", "")
        ' Without the suffix the tool's output would be the loaded file itself.
        If tmpFonter = txtLoadedFile.Text Then
            MsgBox("Load a .oft.1 file!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Earlier outputs are deleted first, so a stale result cannot be taken for the new one.
        If File.Exists(tmpFonter & ".ttf") = True Then
            File.Delete(tmpFonter & ".ttf")
        End If

        If File.Exists(tmpFonter) = True Then
            File.Delete(tmpFonter)
        End If

        If Not FontFileManager(txtLoadedFile.Text, tmpFonter) Then Exit Sub

        ' FontFileManager has waited for the tool to exit, so its output is whole when read below.
        System.Threading.Thread.Sleep(1000)

        'first remove OTF.1 header and just convert file to TTF
        File.Create(tmpFonter & ".ttf").Dispose()
        Dim writeFont As New Writer((tmpFonter & ".ttf"), Endian.Little, 0)
        Dim tmpbArr() As Byte = File.ReadAllBytes(tmpFonter)
        ' Skip(4) drops the leading four-byte value that btnMakeOTF writes with WriteUInt32,
        ' leaving only the font bytes.
        writeFont.Write(tmpbArr.Skip(4).ToArray)
        writeFont.Close()
        'remove old decrypted file

        If File.Exists(tmpFonter) = True Then
            File.Delete(tmpFonter)
        End If

        MsgBox("Done...", MsgBoxStyle.Information)
    End Sub

    Private Sub btnMakeOTF_Click(sender As Object, e As EventArgs) Handles btnMakeOTF.Click
        ' Example: C:\f\menu.ttf gives C:\f\menu as the intermediate file and C:\f\menu.oft.1 as
        ' the tool's output.
        Dim tmpFonter As String = txtLoadedFile.Text.Replace(".ttf", "")
        ' Without the suffix the file written for the tool would be the loaded file itself.
        If tmpFonter = txtLoadedFile.Text Then
            MsgBox("Load a .ttf file!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' An existing .oft.1 is kept as .oft.1.BAK, replacing any older backup, because File.Move
        ' throws when the target already exists.
        If File.Exists(tmpFonter & ".oft.1") = True Then
            If File.Exists(tmpFonter & ".oft.1.BAK") = True Then
                File.Delete(tmpFonter & ".oft.1.BAK")
            End If
            File.Move(tmpFonter & ".oft.1", tmpFonter & ".oft.1.BAK")
        End If

        Dim loadFnt() As Byte = File.ReadAllBytes(txtLoadedFile.Text)

        'create new file
        File.Create(tmpFonter).Dispose()

        Dim writeFont As New Writer(tmpFonter, Endian.Little, 0)
        ' The value is written in little-endian order ahead of the font data, making the file four
        ' bytes longer than the loaded .ttf.
        writeFont.WriteUInt32(1330004550UI)
        writeFont.Write(loadFnt)
        writeFont.Close()

        ' Unlike in btnMakeTTF, the intermediate file is left in place after the tool finishes.
        If Not FontFileManager(tmpFonter, tmpFonter & ".oft.1") Then Exit Sub

        System.Threading.Thread.Sleep(1000)

        MsgBox("Done...", MsgBoxStyle.Information)
    End Sub

    Private Sub prevFont(fname As String)

        Dim pfc As PrivateFontCollection = New PrivateFontCollection
        ' Families(0) takes the first family the file adds; the size is 25 pixels, as the sample
        ' text states.
        pfc.AddFontFile(fname)
        Dim newFont = New System.Drawing.Font(pfc.Families(0),
                                  25, FontStyle.Regular,
                                  GraphicsUnit.Pixel)

        PictureBox1.Refresh()
        CreateBitmap(newFont, txtPrevText.Text)
        newFont.Dispose()
        pfc.Dispose()

    End Sub

    Private Sub CreateBitmap(newFont As System.Drawing.Font, ownText As String)
        Dim strText As String = "This is preview of the Loaded Fonts with size 25." & vbNewLine & _
        "A B C D E F G H CH I J K L M N O P Q S T U V W" & vbNewLine & _
        "Special Chars: " & vbNewLine & _
        "ÁÉÍÝŇĚŽŘĎŠŤČÓÚŮáéíýňěžřďšťčóúů" & vbNewLine & vbNewLine & _
        "příšerně žluťoučký kůň úpěl ďábelské ódy" & vbNewLine & _
        "PŘÍŠERNĚ ŽLUŤOUČKÝ KŮŇ ÚPĚL ĎÁBELSKÉ ÓDY" & vbNewLine & vbNewLine & ownText

        Dim solidbrush As System.Drawing.SolidBrush =
    New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        ' Drawing through CreateGraphics is not retained, so the next repaint or Refresh of
        ' PictureBox1 wipes the preview.
        Dim myGraphics As Graphics = PictureBox1.CreateGraphics
        Dim X As Integer = 20
        Dim Y As Integer = 20

        ' The fixed sample lines with accented capitals and lower-case letters come first,
        ' followed by the user's text from txtPrevText.
        myGraphics.DrawString(strText, newFont, solidbrush, X, Y)
        myGraphics.Dispose()
        solidbrush.Dispose()

    End Sub

    Private Sub btnFontPrev_Click(sender As Object, e As EventArgs) Handles btnFontPrev.Click
        prevFont(txtLoadedFile.Text)
    End Sub

    Private Sub frmFonts_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

    End Sub
End Class
