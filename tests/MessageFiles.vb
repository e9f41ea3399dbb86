''' <summary>
''' Writes a message file in the layout that frmMSGrepacker reads: the 0x20-byte header, the table
''' pointers at 0x20, one pointer per entry, the language and type tables, the entries, then the
''' strings, which start where the tables end unless a gap is asked for. Each entry has an id name
''' and one text per language. With type names, type 0 is a string in each entry's type table
''' (code 2) and type 1 a plain value (code 0); without, each entry has a bundle name.
''' </summary>
Module MessageFiles
    Public Function Make(file As String, ids As String(), texts As String()(), Optional typeNames As String() = Nothing, Optional gap As Integer = 0) As Byte()
        Dim languages = texts(0).Length
        Dim types = If(typeNames Is Nothing, 0, typeNames.Length)
        Dim langInit1 = &H40 + 8 * ids.Length
        Dim typeCodes = langInit1 + 8 + ((4 * languages + 7) \ 8) * 8
        Dim typeNameTable = typeCodes + ((4 * types + 7) \ 8) * 8
        Dim firstEntry = typeNameTable + 8 * types
        Dim entrySize = 40 + 8 * languages + 8 * types
        Using writer As New BinaryWriter(IO.File.Create(file))
            Dim stream = writer.BaseStream
            Dim nextString = CLng(firstEntry + ids.Length * entrySize + gap)
            Dim point = Sub(at As Long, value As String)
                            stream.Position = at
                            writer.Write(nextString)
                            stream.Position = nextString
                            writer.Write(Text.Encoding.Unicode.GetBytes(value & ChrW(0)))
                            nextString = stream.Position
                        End Sub
            writer.Write(&H47534DUL)
            writer.Write(0UL)
            For Each count In {ids.Length, types, languages, 0}
                writer.Write(CUInt(count))
            Next
            For Each pointer In {langInit1, langInit1 + 8, typeCodes, If(types > 0, typeNameTable, typeCodes)}
                writer.Write(CLng(pointer))
            Next
            For i = 0 To ids.Length - 1
                writer.Write(CLng(firstEntry + i * entrySize))
            Next
            writer.Write(CLng(langInit1 + 8))
            For j = 0 To languages - 1
                writer.Write(j)
            Next
            stream.Position = typeCodes
            For j = 0 To types - 1
                writer.Write(If(j = 0, 2, 0))
            Next
            For j = 0 To types - 1
                point(typeNameTable + 8 * j, typeNames(j))
            Next
            For i = 0 To ids.Length - 1
                Dim entry = firstEntry + i * entrySize
                point(entry + 24, ids(i))
                If types > 0 Then
                    Dim typeTable = entry + 40 + 8 * languages
                    stream.Position = entry + 32
                    writer.Write(CLng(typeTable))
                    point(typeTable, "type of " & ids(i))
                    stream.Position = typeTable + 8
                    writer.Write(7L)
                Else
                    point(entry + 32, "bundle of " & ids(i))
                End If
                For j = 0 To languages - 1
                    point(entry + 40 + 8 * j, texts(i)(j))
                Next
            Next
        End Using
        Return IO.File.ReadAllBytes(file)
    End Function

    ''' <summary>
    ''' Follows pointers from the start of the file, each read at the offset given past the place
    ''' that the one before points to, and returns the string that the last one points to.
    ''' </summary>
    Public Function StringAt(file As String, ParamArray offsets As Integer()) As String
        Using reader As New RE7_Loc.BinaryOperations.Reader(file, RE7_Loc.BinaryOperations.Endian.Little, 0)
            Dim at = 0L
            For Each offset In offsets
                reader.Seek(at + offset)
                at = reader.ReadInt64()
            Next
            reader.Seek(at)
            Return reader.ReadUnicodeStringToZero()
        End Using
    End Function
End Module
