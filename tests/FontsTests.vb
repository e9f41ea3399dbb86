''' <summary>
''' Drives the font form through its boxes and buttons on a copy of a system TrueType font kept in a
''' fresh temporary folder. The constructor writes that copy and shows a new form for each test, and
''' Dispose closes the form and deletes the folder. Each click that opens a message box or file
''' dialog runs inside Dialogs.Answer, so the test never stops on it.
''' </summary>
Public Class FontsTests
    Implements IDisposable

    Private ReadOnly files As New TestFiles
    ''' <summary>
    ''' Base path without a suffix; the tests add .ttf, .oft.1, .otf and .oft.1.BAK to it.
    ''' </summary>
    Private ReadOnly font As String = Path.Combine(files.Folder, "font")
    Private ReadOnly original As Byte() = File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf")
    Private ReadOnly fonts As New frmFonts

    Sub New()
        File.WriteAllBytes(font & ".ttf", original)
        fonts.Show()
    End Sub

    <Fact>
    Public Sub EncryptThenDecryptGivesBackTheFontAndKeepsTheEarlierOft()
        ' A three-byte .oft.1 already exists, so the test can check that the conversion moves it
        ' to .oft.1.BAK instead of losing it.
        File.WriteAllBytes(font & ".oft.1", {1, 2, 3})
        fonts.txtLoadedFile.Text = font & ".ttf"
        Dialogs.Answer("OK", AddressOf fonts.btnMakeOTF.PerformClick)
        Assert.Equal({1, 2, 3}, File.ReadAllBytes(font & ".oft.1.BAK"))
        ' The converted file is four bytes longer than the font.
        Assert.Equal(original.Length + 4, New FileInfo(font & ".oft.1").Length)
        fonts.txtLoadedFile.Text = font & ".oft.1"
        Dialogs.Answer("OK", AddressOf fonts.btnMakeTTF.PerformClick)
        Assert.Equal(original, File.ReadAllBytes(font & ".ttf"))
    End Sub

    <Fact>
    Public Sub MakeTtfWaitsForASlowTool()
        Dim slowCopy = Path.Combine(files.Folder, "slow-copy")
        ' The script sleeps two seconds and then copies its first argument to its second, and
        ' reflection makes it the form's tool. The .ttf matches only if the form waits for the
        ' process to exit before it reads the output.
        File.WriteAllText(slowCopy, "#!/bin/sh" & vbLf & "sleep 2; cp ""$1"" ""$2""" & vbLf)
        Process.Start("chmod", "+x " & slowCopy).WaitForExit()
        GetType(frmFonts).GetField("pathToFonter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(fonts, slowCopy)
        ' Four extra bytes come before the font, and the script copies without changing anything,
        ' so the .ttf equals the font only if exactly those four leading bytes are dropped.
        File.WriteAllBytes(font & ".oft.1", New Byte() {1, 2, 3, 4}.Concat(original).ToArray())
        fonts.txtLoadedFile.Text = font & ".oft.1"
        Dialogs.Answer("OK", AddressOf fonts.btnMakeTTF.PerformClick)
        Assert.Equal(original, File.ReadAllBytes(font & ".ttf"))
    End Sub

    <Fact>
    Public Sub ConversionsRefuseAFileWithoutTheirSuffixAndKeepIt()
        ' The .otf name carries neither suffix, so each button must open exactly one dialog and
        ' leave the file as it was.
        For Each button In {fonts.btnMakeTTF, fonts.btnMakeOTF}
            fonts.txtLoadedFile.Text = font & ".otf"
            File.WriteAllBytes(font & ".otf", original)
            Assert.Equal(1, Dialogs.Answer("OK", AddressOf button.PerformClick))
            Assert.Equal(original, File.ReadAllBytes(font & ".otf"))
        Next
    End Sub

    <Fact>
    Public Sub PreviewIsOfferedForATtfAndDrawsIt()
        File.WriteAllBytes(font & ".oft.1", original)
        ' Loading the .oft.1 through the Open dialog must leave the preview disabled, and loading
        ' the .ttf must enable it.
        Dialogs.Answer("Open", AddressOf fonts.btnLoadFile.PerformClick, font & ".oft.1")
        Assert.False(fonts.btnFontPrev.Enabled)
        Dialogs.Answer("Open", AddressOf fonts.btnLoadFile.PerformClick, font & ".ttf")
        Assert.True(fonts.btnFontPrev.Enabled)
        ' A late repaint (of the closed dialog's area) may clear the drawing, so it is drawn again
        ' a few times until the screen shows it.
        Dim box = fonts.PictureBox1
        Dim drawn = False
        For attempt = 1 To 10
            fonts.btnFontPrev.PerformClick()
            Application.DoEvents()
            Using screen As New Bitmap(box.Width, box.Height)
                Using g = Graphics.FromImage(screen)
                    g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, box.Size)
                End Using
                ' Scans every pixel once, with index i at column i Mod Width and row i \ Width.
                ' For a width of 100, i = 250 is (50, 2). Any pixel with brightness below 0.2
                ' counts as drawn text.
                drawn = Enumerable.Range(0, box.Width * box.Height).Any(Function(i) screen.GetPixel(i Mod box.Width, i \ box.Width).GetBrightness() < 0.2)
            End Using
            If drawn Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.True(drawn)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fonts.Close()
        files.Dispose()
    End Sub
End Class
