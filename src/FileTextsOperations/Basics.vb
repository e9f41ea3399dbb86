' Gets the folder part of a file path and swaps line breaks for bracketed text markers and back,
' so text with several lines can be stored on one line and restored later.
Namespace FileTextsOperations
Public Module Basics

    Public Enum CrlFMod As Integer

        pack = 0
        unpack = 1

    End Enum

    Public Function FolderFromFileName(ByVal FileFullPath As String) As String
        ' Keeps everything up to and including the last backslash, so "C:\a\b.txt" gives index 4
        ' and returns "C:\a\"; with no backslash, -1 + 1 = 0 gives an empty string.
        Dim StartName As Integer = FileFullPath.LastIndexOfAny("\")
        StartName += 1
        Return FileFullPath.Substring(0, StartName)

    End Function


    Public Function TextCrLfReplacer(ByVal textIn As String, ByVal modcr As Basics.CrlFMod) As String


        Select Case modcr

            Case CrlFMod.unpack
                ' CrLf is replaced before lone Lf and Cr so each pair becomes one marker instead
                ' of two.
                textIn = textIn.Replace(vbCrLf, "[/n/r]")
                textIn = textIn.Replace(vbLf, "[/r]")
                textIn = textIn.Replace(vbCr, "[/n]")

                Return textIn

            Case CrlFMod.pack
                textIn = textIn.Replace("[/n/r]", vbCrLf)
                textIn = textIn.Replace("[/r]", vbLf)
                textIn = textIn.Replace("[/n]", vbCr)

                Return textIn

        End Select

        ' Reached only for values outside the enum, which return the text unchanged.
        Return textIn

    End Function


    ''' <summary>
    ''' Makes exactly the same replacements, in the same order, as TextCrLfReplacer.
    ''' </summary>
    Public Function TextCrLfReplacerRevers(ByVal textIn As String, ByVal modcr As Basics.CrlFMod) As String


        Select Case modcr

            Case CrlFMod.unpack
                textIn = textIn.Replace(vbCrLf, "[/n/r]")
                textIn = textIn.Replace(vbLf, "[/r]")
                textIn = textIn.Replace(vbCr, "[/n]")

                Return textIn

            Case CrlFMod.pack
                textIn = textIn.Replace("[/n/r]", vbCrLf)
                textIn = textIn.Replace("[/r]", vbLf)
                textIn = textIn.Replace("[/n]", vbCr)

                Return textIn

        End Select


        Return textIn
    End Function


End Module
End Namespace
