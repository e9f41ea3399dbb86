' Stand-in for the font crypt tool, which can't be had here. It does not reproduce that tool's
' cipher: it writes to the second path the bytes of the first, each one inverted, so that the same
' call undoes it, the way frmFonts calls the tool in both directions.
Module Program
    Sub Main(args As String())
        Dim data() As Byte = IO.File.ReadAllBytes(args(0))
        For i = 0 To data.Length - 1
            data(i) = Not data(i)
        Next
        IO.File.WriteAllBytes(args(1), data)
    End Sub
End Module
