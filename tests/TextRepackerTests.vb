Imports System.Text

''' <summary>
''' Drives the text repacker on message files built by MessageFiles.Make, stored one folder below
''' the folder named in the form's box. Export answers the form's dialogs and reads the UTF-16 text
''' file it writes beside the message file. Import writes that text file and lets the form rebuild
''' the message file. The tests pair the two to check round trips, and StringAt follows the rebuilt
''' file's pointers to check strings that the text file does not show.
''' </summary>
Public Class TextRepackerTests
    Implements IDisposable

    Private ReadOnly files As New TestFiles
    Private ReadOnly file As String = Path.Combine(files.Folder, "sub", "talk.msg.12")
    Private ReadOnly repacker As New frmMSGrepacker

    Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        repacker.Show()
        repacker.txtLoadedFile.Text = files.Folder
    End Sub

    Private Function Export() As String()
        Dialogs.Answer("OK", AddressOf repacker.btnExportMSG.PerformClick)
        Return IO.File.ReadAllLines(file & ".txt", Encoding.Unicode)
    End Function

    Private Sub Import(ParamArray lines As String())
        IO.File.WriteAllLines(file & ".txt", lines, Encoding.Unicode)
        Dialogs.Answer("OK", AddressOf repacker.btnImportMSG.PerformClick)
    End Sub

    <Fact>
    Public Sub ExportWritesOneLinePerEntryInLanguageOne()
        MessageFiles.Make(file, {"id_a", "id_b"}, {({"Ahoj", "Hello"}), ({"Svete", "World"})})
        ' Each line has the form index:id=text and takes its text from language 1, the second text
        ' of each entry.
        Assert.Equal({"0:id_a=Hello", "1:id_b=World"}, Export())
    End Sub

    <Fact>
    Public Sub ImportRebuildsTheFileWithTheEditedLineAndKeepsEveryOtherString()
        ' Three languages plus two type names. The original bytes are kept to compare against the
        ' backup.
        Dim original = MessageFiles.Make(file, {"id_a", "id_b"}, {({"A0", "A1", "A2"}), ({"B0", "B1", "B2"})}, {"kind", "count"})
        Assert.Equal({"0:id_a=A1", "1:id_b=B1"}, Export())
        Import("0:id_a=A1", "1:id_b=Edited, and longer than before")
        ' The file as it was before the rebuild is kept as .bak.
        Assert.Equal(original, IO.File.ReadAllBytes(file & ".bak"))
        Assert.Equal({"0:id_a=A1", "1:id_b=Edited, and longer than before"}, Export())
        ' Entry pointers start at 0x40 and 0x48. Within an entry, 40 is the language-0 text and 56
        ' = 40 + 8 × 2 is the language-2 text. 0x38 is the fourth table pointer, which leads to
        ' the type names at 0 and 8. Entry offset 32 leads to the type table, whose first pointer
        ' gives the string.
        Assert.Equal({"A0", "B2", "kind", "count", "type of id_b"}, {StringAt(file, &H40, 40), StringAt(file, &H48, 56), StringAt(file, &H38, 0), StringAt(file, &H38, 8), StringAt(file, &H48, 32, 0)})
    End Sub

    <Fact>
    Public Sub ExportRefusesAnEmptyBoxAndAMissingFolder()
        MessageFiles.Make(file, {"id_a"}, {({"Ahoj", "Hello"})})
        For Each folder In {"", Path.Combine(files.Folder, "missing")}
            repacker.txtLoadedFile.Text = folder
            ' An empty box and a missing folder each cause exactly one dialog, and neither writes
            ' a .txt.
            Assert.Equal(1, Dialogs.Answer("OK", AddressOf repacker.btnExportMSG.PerformClick))
        Next
        Assert.False(IO.File.Exists(file & ".txt"))
    End Sub

    <Fact>
    Public Sub FileWhoseTablesDoNotEndWhereTheStringsStartIsRefused()
        ' An 8-byte gap between the end of the tables and the first string makes export show two
        ' dialogs and log the header-size message.
        MessageFiles.Make(file, {"id_a"}, {({"Ahoj", "Hello"})}, gap:=8)
        Assert.Equal(2, Dialogs.Answer("OK", AddressOf repacker.btnExportMSG.PerformClick))
        Assert.Contains("Problem in overall header size!", repacker.txtLog.Text)
    End Sub

    <Fact>
    Public Sub LineWithoutItsPrefixOrAMissingLineKeepsTheOldText()
        MessageFiles.Make(file, {"id_a", "id_b"}, {({"A0", "A1"}), ({"B0", "B1"})})
        Export()
        Import("no prefix here", "1:id_b=B1 edited")
        Assert.Contains("does not contain header 0:id_a=", repacker.txtLog.Text)
        Assert.Equal({"0:id_a=A1", "1:id_b=B1 edited"}, Export())
        Import("0:id_a=A1 edited")
        Assert.Equal({"0:id_a=A1 edited", "1:id_b=B1 edited"}, Export())
    End Sub

    <Fact>
    Public Sub LineBreaksSurviveTheRoundTrip()
        Dim text = "one" & vbCrLf & "two" & vbLf & "three" & vbCr & "four"
        MessageFiles.Make(file, {"id_a"}, {({"A0", text})})
        Dim lines = Export()
        ' CR LF is written as [/n/r], LF alone as [/r] and CR alone as [/n]. Importing the lines
        ' gives back the original breaks in the language-1 text at entry offset 48 = 40 + 8 × 1.
        Assert.Equal({"0:id_a=one[/n/r]two[/r]three[/n]four"}, lines)
        Import(lines)
        Assert.Equal(text, StringAt(file, &H40, 48))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        repacker.Close()
        files.Dispose()
    End Sub
End Class
