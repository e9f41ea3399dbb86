' Converts message containers (*.msg.12) to and from UTF-16 text files with one "index:id=text"
' line per entry. Extract_MSG reads the 0x20-byte header, then walks the pointer slots that follow
' it in a fixed order: LANGINIT1, LANGINIT2, the two type tables or two end markers, and one
' pointer per entry. Per-entry text goes out for one language. The helpers share form fields: the
' counts, the current type index, the last id and text read, and a running header size. Import_MSG
' repeats that parse to validate and build line prefixes, then writes a .new file with all strings
' repacked right after the header and the chosen language replaced.
Imports System.IO
Imports System.Text

Public Class frmMSGrepacker

    ''' <summary>
    ''' Counts read from the file header by Extract_MSG or Import_MSG. Every helper below depends on
    ''' them, so the header must be read first.
    ''' </summary>
    Dim lang_count As Integer = 0
    Dim type_count As Integer = 0
    Dim sub_header_count As Integer = 0

    ''' <summary>
    ''' Tells pos_and_text which form field, if any, receives the string it reads; none and
    ''' bundlename read the string without keeping it.
    ''' </summary>
    Public Enum typeText
        none
        text
        idname
        bundlename
        typename
    End Enum

    ''' <summary>
    ''' Both arrays are indexed by type number. list_typed holds each type's Int32 code from TYPE1,
    ''' and list_typename holds its name string from TYPE2.
    ''' </summary>
    Private list_typename() As String
    Private list_typed() As Long

    ''' <summary>
    ''' Running size of the header region in bytes: the fixed 0x20 plus every pointer slot, table
    ''' and padding counted during the parse. In Import_MSG it is also the offset where repacked
    ''' strings begin.
    ''' </summary>
    Private header_check As Long
    ''' <summary>
    ''' Offset just past the padded LANGINIT2 table. When there are no types, both type marker slots
    ''' must equal it.
    ''' </summary>
    Private langinit2_end As Long

    ''' <summary>
    ''' The id string and selected-language text of the entry currently being parsed, reset before
    ''' each entry.
    ''' </summary>
    Dim text_header As String
    Dim text_text As String
    ''' <summary>
    ''' Set by the TYPE2 loops so pos_and_text knows which list_typename slot to fill.
    ''' </summary>
    Dim type_index As Integer

    ''' <summary>
    ''' Lowest nonzero string offset seen, starting at Long.MaxValue. In a well-formed file it
    ''' equals header_check, because strings start right after the header.
    ''' </summary>
    Dim headerverifier As Long


    ''' <summary>
    ''' Rewrites one selected-language string pointer, taking the text from the next line of the
    ''' text file. That line is always consumed, even for a zero pointer, so lines stay aligned with
    ''' entries.
    ''' </summary>
    Private Sub pos_and_text_write(ByRef br As BinaryOperations.Reader,
                                   ByRef bw As BinaryOperations.Writer,
                                   ByRef sr As IO.StreamReader,
                                   ByRef newpos As Long,
                                   ByVal text_type As typeText,
                                   ByVal headermatch As String)
        Dim pos As Long = br.ReadInt64
        Dim posbefore As Long
        posbefore = br.Position
        If pos > 0 Then
            Dim newsubtext As Boolean = False
            Dim textin As String = sr.ReadLine
            ' headermatch is the "i:id=" prefix built in the validation pass. As many characters
            ' as the prefix holds are dropped, and line breaks are packed back before writing.
            If textin IsNot Nothing AndAlso textin.Contains(headermatch) Then
                textin = textin.Substring(headermatch.Length)
                textin = FileTextsOperations.Basics.TextCrLfReplacer(textin, FileTextsOperations.Basics.CrlFMod.pack)
                newsubtext = True
            Else
                MessageBox.Show("Txt file does not contain header " + headermatch + " where it is expected! Skipping...")
                txtLog.AppendText("Txt file does not contain header " + headermatch + " where it is expected! Skipping..." + vbNewLine)
            End If
            ' The reader is already 8 bytes past the slot, so posbefore - 8 is the slot itself.
            ' The header was copied verbatim, so that offset is the same in the new file.
            bw.Seek(posbefore - 8, IO.SeekOrigin.Begin)
            bw.WriteInt64(newpos)
            br.Seek(pos, IO.SeekOrigin.Begin)
            bw.Seek(newpos, IO.SeekOrigin.Begin)
            ' The old string is read even when replaced, which also handles a line without the
            ' expected prefix by keeping the original text.
            Dim textold As String = br.ReadUnicodeStringToZero
            If newsubtext Then
                ' Strings are UTF-16 with a two-byte zero terminator, packed back to back with no
                ' alignment.
                bw.WriteUnicodeString(textin)
                bw.WriteInt16(0)
            Else
                bw.WriteUnicodeString(textold)
                bw.WriteInt16(0)
            End If
            ' newpos advances past the terminator, so the next string written lands directly after
            ' this one.
            newpos = bw.Position
        Else
            sr.ReadLine()
        End If
        ' Both streams return to the byte after the slot, ready for the caller's next 8-byte slot.
        br.Seek(posbefore, IO.SeekOrigin.Begin)
        bw.Seek(posbefore, IO.SeekOrigin.Begin)
    End Sub

    ''' <summary>
    ''' Per-entry type slot for the new file. Only types coded 2 or -1 hold string offsets, so only
    ''' those are redirected and copied. Other slots keep the inline value copied with the header.
    ''' </summary>
    Private Sub pos_and_text_typename_write(ByRef br As BinaryOperations.Reader,
                                   ByRef bw As BinaryOperations.Writer,
                                   ByRef newpos As Long, ByVal type As UInteger)
        Dim pos As Long = br.ReadInt64
        Dim posbefore As Long = br.Position
        If (list_typed(type) = 2 Or list_typed(type) = -1) Then
            If pos > 0 Then
                bw.Seek(posbefore - 8, IO.SeekOrigin.Begin)
                bw.WriteInt64(newpos)
                br.Seek(pos, IO.SeekOrigin.Begin)
                bw.Seek(newpos, IO.SeekOrigin.Begin)
                Dim textold As String = br.ReadUnicodeStringToZero
                bw.WriteUnicodeString(textold)
                bw.WriteInt16(0)
                newpos = bw.Position
            End If
        End If
        br.Seek(posbefore)
        bw.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' Copies an unchanged string to newpos and points its slot there. Used for type names, ids,
    ''' bundle names and the languages that are not being replaced. A zero offset leaves the slot as
    ''' zero.
    ''' </summary>
    Private Sub pos_and_text_write(ByRef br As BinaryOperations.Reader,
                                   ByRef bw As BinaryOperations.Writer,
                                   ByRef newpos As Long,
                                   ByVal text_type As typeText)
        Dim pos As Long = br.ReadInt64
        Dim posbefore As Long = br.Position
        If pos > 0 Then

            bw.Seek(posbefore - 8, IO.SeekOrigin.Begin)
            bw.WriteInt64(newpos)
            br.Seek(pos, IO.SeekOrigin.Begin)
            bw.Seek(newpos, IO.SeekOrigin.Begin)
            Dim textvalue As String = br.ReadUnicodeStringToZero
            bw.WriteUnicodeString(textvalue)
            bw.WriteInt16(0)
            newpos = bw.Position
        End If
        br.Seek(posbefore, IO.SeekOrigin.Begin)
        bw.Seek(posbefore, IO.SeekOrigin.Begin)
    End Sub

    ''' <summary>
    ''' Write-pass counterpart of TYPE2: follows the type-name pointer table and repacks each name
    ''' in type order. It adds to header_check the same way, though the value is no longer checked
    ''' at this stage.
    ''' </summary>
    Private Sub TYPE2_WRITE(ByRef br As BinaryOperations.Reader,
                            ByRef bw As BinaryOperations.Writer,
                            ByRef newpos As Long)
        Dim pos As ULong = br.ReadUInt64
        header_check += 8
        Dim posbefore As Long
        posbefore = br.Position
        br.Seek(pos)
        For i = 0 To type_count - 1
            type_index = i
            pos_and_text_write(br, bw, newpos, typeText.typename)
        Next
        header_check += 8 * type_count
        ' Tables are padded to an 8-byte boundary. The padding is read past and counted so
        ' header_check keeps matching real offsets.
        If br.Position Mod 8 <> 0 Then
            Dim type_offset = make_block(CInt(br.Position), 8) - br.Position
            Dim type_padd() As Byte = br.ReadBytes(CInt(type_offset))
            header_check += type_offset
        End If
        br.Seek(posbefore)
        bw.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' Rounds size up to a multiple of num. For example, size 76 with num 8 gives 76 \ 8 = 9, then
    ''' (9 + 1) * 8 = 80, so 4 padding bytes follow.
    ''' </summary>
    Private Function make_block(ByVal size As Integer, ByVal num As Integer) As Integer
        If size Mod num = 0 Then
            Return size
        Else
            Return ((size \ num) + 1) * num
        End If
    End Function

    ''' <summary>
    ''' Reads the 8-byte slot at the reader and, if it is nonzero, the zero-terminated UTF-16 string
    ''' it points to with line breaks unpacked. The string is stored according to text_type, and the
    ''' reader ends just past the slot.
    ''' </summary>
    Private Sub pos_and_text(ByVal br As BinaryOperations.Reader,
                    ByVal text_type As typeText)
        Dim pos As Long = br.ReadInt64
        Dim posbefore As Long = br.Position
        If pos > 0 Then
            ' Each string offset lowers headerverifier, so after a full parse it holds the start
            ' of the string area.
            If pos < headerverifier Then
                headerverifier = pos
            End If
            br.Seek(pos)
            Dim textvalue As String = FileTextsOperations.Basics.TextCrLfReplacer(br.ReadUnicodeStringToZero, FileTextsOperations.Basics.CrlFMod.unpack)
            Select Case text_type
                Case typeText.none
                Case typeText.text
                    text_text = textvalue
                Case typeText.typename
                    Me.list_typename(type_index) = textvalue
                Case typeText.bundlename
                Case typeText.idname
                    text_header = textvalue
            End Select
        End If
        br.Seek(posbefore, IO.SeekOrigin.Begin)
    End Sub

    ''' <summary>
    ''' Steps over one per-entry type slot. For types 2 and -1 the slot is a string offset that also
    ''' lowers headerverifier. For other types the slot holds the value itself, so nothing is
    ''' dereferenced.
    ''' </summary>
    Private Sub pos_and_text_typename(ByVal br As BinaryOperations.Reader,
                ByVal type As UInteger)
        Dim pos As Long = br.ReadInt64
        Dim posbefore As Long = br.Position
        Dim writechunk As String = ""
        Dim write As String = ""
        writechunk = Me.list_typename(type)
        If (list_typed(type) = 2 Or list_typed(type) = -1) Then
            If pos > 0 Then
                If pos < headerverifier Then
                    headerverifier = pos
                End If
                br.Seek(pos, IO.SeekOrigin.Begin)
                write = FileTextsOperations.Basics.TextCrLfReplacer(br.ReadUnicodeStringToZero, FileTextsOperations.Basics.CrlFMod.unpack)
            Else
                write = ""
            End If
        Else
            write = pos.ToString
        End If
        br.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' Follows the type-code pointer and reads one Int32 per type into list_typed. Codes outside
    ''' -1..2 are reported but still stored. Example: 3 types take 12 bytes, so a table at 0x40 ends
    ''' at 0x4C and 4 padding bytes are counted.
    ''' </summary>
    Private Sub TYPE1(ByVal br As BinaryOperations.Reader)
        Dim pos As ULong = br.ReadUInt64
        header_check += 8
        Dim posbefore As Long
        posbefore = br.Position
        br.Seek(pos)
        For i = 0 To type_count - 1
            Dim type_int As Integer
            type_int = br.ReadInt32
            Me.list_typed(i) = type_int
            If type_int < -1 Or type_int > 2 Then
                MsgBox("Uknown type: " + CStr(type_int))
                txtLog.AppendText("Uknown type: " + CStr(type_int) + vbNewLine)
            End If
        Next
        header_check += 4 * type_count
        If br.Position Mod 8 <> 0 Then
            Dim type_offset = make_block(CInt(br.Position), 8) - br.Position
            Dim type_padd() As Byte = br.ReadBytes(CInt(type_offset))
            header_check += type_offset
        End If
        br.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' Follows the type-name pointer table, with 8 bytes per type, and fills list_typename through
    ''' pos_and_text. The names also count toward headerverifier.
    ''' </summary>
    Private Sub TYPE2(ByVal br As BinaryOperations.Reader)
        Dim pos As ULong = br.ReadUInt64
        header_check += 8
        Dim posbefore As Long
        posbefore = br.Position
        br.Seek(pos)
        For i = 0 To type_count - 1
            type_index = i
            pos_and_text(br, typeText.typename)
        Next
        header_check += 8 * type_count
        If br.Position Mod 8 <> 0 Then
            Dim type_offset = make_block(CInt(br.Position), 8) - br.Position
            Dim type_padd() As Byte = br.ReadBytes(CInt(type_offset))
            header_check += type_offset
        End If
        br.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' The first slot after the fixed header points to an 8-byte value plus padding. That value is
    ''' counted but not kept. A zero pointer still adds 8 so the size sum is unchanged.
    ''' </summary>
    Private Sub LANGINIT1(ByVal br As BinaryOperations.Reader)
        Dim pos As ULong = br.ReadUInt64
        header_check += 8
        Dim posbefore As Long = br.Position
        If pos > 0 Then
            br.Seek(pos, IO.SeekOrigin.Begin)
            Dim pos_init2 = br.ReadUInt64
            header_check += 8
            If br.Position Mod 8 <> 0 Then
                Dim padd_block = make_block(CInt(br.Position), 8) - br.Position
                Dim padd_bytes() As Byte = br.ReadBytes(padd_block)
                header_check += padd_block
            End If
        Else
            header_check += 8
        End If

        br.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' The second slot points to lang_count 4-byte entries. On a zero pointer only the slot is
    ''' counted and langinit2_end stays 0, which later fails the no-type check or the size check.
    ''' </summary>
    Private Sub LANGINIT2(ByVal br As BinaryOperations.Reader)
        Dim pos As ULong = br.ReadUInt64()
        header_check += 8

        If pos = 0 Then
            MessageBox.Show("Lang init 2 offset is zero!")
            txtLog.AppendText("Lang init 2 offset is zero!" & vbCrLf)
            Exit Sub
        End If

        Dim posbefore As Long = br.Position
        br.Seek(pos)

        Dim lang_pos() As Byte = br.ReadBytes(lang_count * 4)
        header_check += lang_count * 4
        If br.Position Mod 8 <> 0 Then
            Dim padd_block = make_block(CInt(br.Position), 8) - br.Position
            Dim padd_bytes() As Byte = br.ReadBytes(padd_block)
            header_check += padd_block
        End If
        ' Recorded after padding. Example: 3 languages take 12 bytes, which pad to 16, so
        ' langinit2_end is the table start plus 16.
        langinit2_end = br.Position
        br.Seek(posbefore)
    End Sub

    ''' <summary>
    ''' Parses a container and writes fileIn.txt with one line per entry: index, id, "=" and the
    ''' text for the given language index. It returns False and keeps no partial validation if the
    ''' header padding, type markers or total header size do not check out.
    ''' </summary>
    Private Function Extract_MSG(ByVal fileIn As String, ByVal language As Integer) As Boolean
        txtLog.AppendText("File: " + fileIn + vbNewLine)
        If File.Exists(fileIn) = False Then
            MessageBox.Show("File " + fileIn + " does not exist!")
            txtLog.AppendText("File " + fileIn + " does not exist!" + vbNewLine)
            Return False
        End If
        ' The text file is recreated each time as UTF-16, the same encoding Import_MSG reads.
        If File.Exists(fileIn + ".txt") Then
            File.Delete(fileIn + ".txt")
        End If
        Dim sw As New IO.StreamWriter(fileIn + ".txt", False, System.Text.Encoding.Unicode)
        Dim br As New BinaryOperations.Reader(fileIn, BinaryOperations.Endian.Little, 0)
        ' Fixed 0x20-byte header: two 8-byte fields, then entry, type and language counts, then a
        ' UInt32 that must be zero.
        Dim header As ULong = br.ReadUInt64
        Dim zero As ULong = br.ReadUInt64
        sub_header_count = br.ReadUInt32
        type_count = br.ReadUInt32
        lang_count = br.ReadUInt32
        Dim zero2 As UInt32 = br.ReadUInt32
        ' For UInt32, Nothing is 0, so this fails on any nonzero padding.
        If zero2 <> Nothing Then
            MessageBox.Show("Problem in header padd!")
            txtLog.AppendText("Problem in header padd!" + vbNewLine)
            br.Close()
            sw.Close()
            Return False
        End If
        If type_count > 0 Then
            ' ReDim gives type_count + 1 elements, indexed 0 to type_count.
            ReDim Me.list_typed(type_count)
            ReDim Me.list_typename(type_count)
        End If
        ' Parsing starts after the fixed header, so header_check starts at 0x20 and the slot
        ' readers below must run in this order.
        header_check = &H20
        langinit2_end = Nothing
        headerverifier = Long.MaxValue
        LANGINIT1(br)
        LANGINIT2(br)
        ' A nonzero type_count means two type tables. Otherwise two equal markers pointing at
        ' langinit2_end mark an empty type area.
        If type_count Then
            TYPE1(br)
            TYPE2(br)
        Else
            Dim type_ff_start = br.ReadUInt64
            Dim type_ff_end = br.ReadUInt64
            header_check += 16
            If type_ff_start <> langinit2_end Then
                MessageBox.Show("Problem in type end!")
                txtLog.AppendText("Problem in type end!" + vbNewLine)
                br.Close()
                sw.Close()
                Return False
            End If
            If type_ff_start <> type_ff_end Then
                MessageBox.Show("Problem in type end!")
                txtLog.AppendText("Problem in type end!" + vbNewLine)
                br.Close()
                sw.Close()
                Return False
            End If
        End If

        If sub_header_count > 0 Then
            For i = 0 To sub_header_count - 1
                text_text = ""
                text_header = ""
                Dim header_pos As ULong = br.ReadUInt64
                header_check += 8
                Dim posbefore As Long = br.Position
                br.Seek(header_pos)
                ' Each entry record starts with 24 fixed bytes (20 plus a UInt32), followed by the
                ' id slot, the type or bundle slot, and one slot per language.
                Dim moer As Byte() = br.ReadBytes(20)
                Dim langinitpos As UInt32 = br.ReadUInt32
                header_check += 24
                pos_and_text(br, typeText.idname)
                header_check += 8
                Dim type_loc As ULong
                Dim type_posbefore As Long
                If type_count > 0 Then
                    type_loc = br.ReadUInt64()
                    type_posbefore = br.Position

                    br.Seek(type_loc)

                    For j = 0 To type_count - 1
                        pos_and_text_typename(br, j)
                    Next

                    ' Counts the type-table pointer slot plus its type_count 8-byte entries.
                    header_check += 8 * (type_count + 1)
                    br.Seek(type_posbefore)
                Else
                    pos_and_text(br, typeText.bundlename)
                    header_check += 8
                End If
                ' Every language slot is read to keep the reader aligned; only the one at index
                ' language is kept in text_text.
                If lang_count > 0 Then
                    For j = 0 To lang_count - 1
                        If Not j = language Then
                            pos_and_text(br, typeText.none)
                        End If
                        If j = language Then
                            pos_and_text(br, typeText.text)
                        End If
                    Next
                End If
                ' Example with no types and 2 languages, all aligned: entry pointer 8 + fixed 24 +
                ' id 8 + bundle 8 + languages 16 = 64 bytes per entry.
                header_check += 8 * lang_count
                sw.WriteLine(CStr(i) + ":" + text_header + "=" + text_text)
                br.Seek(posbefore)

            Next
        End If
        If sub_header_count > 0 Then
            ' If the counted header size differs from the lowest string offset, the layout was not
            ' understood, so the output is treated as failed.
            If Not header_check = headerverifier Then
                MessageBox.Show("Problem in overall header size!")
                txtLog.AppendText("Problem in overall header size!" + vbNewLine)
                br.Close()
                sw.Close()
                Return False
            End If
        End If
        sw.Close()
        br.Close()
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds fileIn from fileIn.txt for the given language. It returns False on the same
    ''' validation failures as Extract_MSG or if the text file is missing. A file with no entries
    ''' returns True unchanged.
    ''' </summary>
    Private Function Import_MSG(ByVal fileIn As String, ByVal language As Integer) As Boolean
        txtLog.AppendText("File: " + fileIn + vbNewLine)
        If File.Exists(fileIn) = False Then
            MessageBox.Show("File " + fileIn + " does not exist!")
            txtLog.AppendText("File " + fileIn + " does not exist!" + vbNewLine)
            Return False
        End If
        If File.Exists(fileIn + ".txt") = False Then
            MessageBox.Show("File " + fileIn + ".txt does not exist!")
            txtLog.AppendText("File " + fileIn + ".txt does not exist!" + vbNewLine)
            Return False
        End If
        If File.Exists(fileIn + ".new") Then
            File.Delete(fileIn + ".new")
        End If
        Dim sr As New IO.StreamReader(fileIn + ".txt", System.Text.Encoding.Unicode)
        Dim br As New BinaryOperations.Reader(fileIn, BinaryOperations.Endian.Little, 0)
        Dim header As ULong = br.ReadUInt64
        Dim zero As ULong = br.ReadUInt64
        sub_header_count = br.ReadUInt32
        type_count = br.ReadUInt32
        lang_count = br.ReadUInt32
        Dim zero2 As UInt32 = br.ReadUInt32
        If zero2 <> Nothing Then
            MessageBox.Show("Problem in header padd!")
            txtLog.AppendText("Problem in header padd!" + vbNewLine)
            br.Close()
            sr.Close()
            Return False
        End If
        If sub_header_count = 0 Then
            'No subHeaders
            br.Close()
            sr.Close()
            Return True
        End If
        If type_count > 0 Then
            ReDim Me.list_typed(type_count)
            ReDim Me.list_typename(type_count)
        End If
        header_check = &H20
        langinit2_end = Nothing
        headerverifier = Long.MaxValue ' check in case of no types
        LANGINIT1(br)
        LANGINIT2(br)

        If type_count Then
            TYPE1(br)
            TYPE2(br)
        Else
            Dim type_ff_start = br.ReadUInt64
            Dim type_ff_end = br.ReadUInt64
            header_check += 16
            If type_ff_start <> langinit2_end Then
                MessageBox.Show("Problem in type end!")
                txtLog.AppendText("Problem in type end!" + vbNewLine)
                br.Close()
                sr.Close()
                Return False
            End If
            If type_ff_start <> type_ff_end Then
                MessageBox.Show("Problem in type end!")
                txtLog.AppendText("Problem in type end!" + vbNewLine)
                br.Close()
                sr.Close()
                Return False
            End If
        End If

        ' subtext(i) holds "i:id=", the prefix each text line must carry. It is built in this
        ' validation pass because the write pass has no id text of its own.
        Dim subtext(sub_header_count) As String
        If sub_header_count > 0 Then
            For i = 0 To sub_header_count - 1
                text_text = ""
                text_header = ""
                Dim header_pos As ULong = br.ReadUInt64
                header_check += 8
                Dim posbefore As Long = br.Position
                br.Seek(header_pos)
                Dim moer As Byte() = br.ReadBytes(20)
                Dim langinitpos As UInt32 = br.ReadUInt32
                header_check += 24
                pos_and_text(br, typeText.idname)
                Dim type_loc As ULong
                Dim type_posbefore As Long

                header_check += 8
                If type_count > 0 Then
                    type_loc = br.ReadUInt64()
                    type_posbefore = br.Position
                    br.Seek(type_loc)

                    For j = 0 To type_count - 1
                        pos_and_text_typename(br, j)
                    Next

                    header_check += 8 * (type_count + 1)
                    br.Seek(type_posbefore)
                Else
                    pos_and_text(br, typeText.bundlename)
                    header_check += 8
                End If
                If lang_count > 0 Then
                    For j = 0 To lang_count - 1
                        If Not j = language Then
                            pos_and_text(br, typeText.none)
                        End If
                        If j = language Then
                            pos_and_text(br, typeText.text)
                        End If
                    Next
                End If
                header_check += 8 * lang_count
                subtext(i) = CStr(i) + ":" + text_header + "="
                br.Seek(posbefore)

            Next
        End If
        If sub_header_count > 0 Then
            If Not header_check = headerverifier Then
                MessageBox.Show("Problem in overall header size!")
                txtLog.AppendText("Problem in overall header size!" + vbNewLine)
                br.Close()
                sr.Close()
                Return False
            End If
        End If

        'Writer
        File.Create(fileIn + ".new").Dispose()
        Dim bw As New BinaryOperations.Writer(fileIn + ".new", BinaryOperations.Endian.Little, 0)
        ' Repacked strings start where the header region ends. Strings are then written in
        ' encounter order: type names first, then for each entry its id, type strings or bundle,
        ' and languages.
        Dim newpos As Long = header_check
        br.Seek(0, IO.SeekOrigin.Begin)
        bw.Seek(0, IO.SeekOrigin.Begin)
        ' The header region is copied as-is. Only the string pointer slots inside it are
        ' overwritten below, and the string area is rebuilt from scratch.
        Dim headerbytes() As Byte = br.ReadBytes(header_check)
        bw.Write(headerbytes)
        ' This second walk repeats the first from offset 0x20. The header readers move only the
        ' reader, so the writer is moved after them.
        br.Seek(&H20, IO.SeekOrigin.Begin)
        bw.Seek(&H20, IO.SeekOrigin.Begin)

        LANGINIT1(br)
        LANGINIT2(br)

        ' Keeps the writer at the same offset as the reader, since the two files share header
        ' layout.
        bw.Seek(br.Position, IO.SeekOrigin.Begin)

        ' Type codes are reread so pos_and_text_typename_write knows which slots hold strings.
        If type_count Then
            TYPE1(br)
            bw.Seek(br.Position, IO.SeekOrigin.Begin)
            TYPE2_WRITE(br, bw, newpos)
            bw.Seek(br.Position, IO.SeekOrigin.Begin)
        Else
            Dim type_ff_start = br.ReadUInt64
            Dim type_ff_end = br.ReadUInt64
            bw.Seek(br.Position, IO.SeekOrigin.Begin)
        End If

        If sub_header_count > 0 Then
            For i = 0 To sub_header_count - 1
                Dim header_pos As ULong = br.ReadUInt64
                Dim posbefore As Long = br.Position
                br.Seek(header_pos)
                Dim moer As Byte() = br.ReadBytes(20)
                Dim langinitpos As UInt32 = br.ReadUInt32
                pos_and_text_write(br, bw, newpos, typeText.idname)

                If type_count > 0 Then
                    Dim type_loc As ULong = br.ReadUInt64()
                    Dim type_posbefore As Long = br.Position
                    br.Seek(type_loc)

                    For j = 0 To type_count - 1
                        ' Each entry's type table holds type_count 8-byte slots, one per type, in
                        ' type order.
                        pos_and_text_typename_write(br, bw, newpos, j)
                    Next
                    br.Seek(type_posbefore)
                Else
                    pos_and_text_write(br, bw, newpos, typeText.bundlename)
                End If
                ' The languages slots follow; the writer is realigned to the reader before they
                ' are rewritten.
                bw.Seek(br.Position, IO.SeekOrigin.Begin)
                If lang_count > 0 Then
                    For j = 0 To lang_count - 1
                        If Not j = language Then
                            pos_and_text_write(br, bw, newpos, typeText.none)
                        End If
                        If j = language Then
                            ' Only the selected language consumes a text line, one per entry in
                            ' file order. This matches the line order Extract_MSG produces.
                            pos_and_text_write(br, bw, sr, newpos, typeText.text, subtext(i))
                        End If
                    Next
                End If
                br.Seek(posbefore)
                bw.Seek(posbefore)
            Next
        End If
        br.Close()
        bw.Close()
        sr.Close()
        ' The first import keeps the original as .bak. Later imports overwrite fileIn directly, so
        ' .bak always holds the pre-import original.
        If File.Exists(fileIn + ".bak") Then
            File.Delete(fileIn)
            File.Move(fileIn + ".new", fileIn)
        Else
            File.Move(fileIn, fileIn + ".bak")
            File.Move(fileIn + ".new", fileIn)
        End If
        Return True
    End Function

    Private Sub frmMSGrepacker_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Extracts every *.msg.12 under the chosen folder and its subfolders, using language index 1.
    ''' A failing file is reported and the loop moves on to the next one.
    ''' </summary>
    Private Sub btnExportMSG_Click(sender As Object, e As EventArgs) Handles btnExportMSG.Click

        Dim folderIn As String = txtLoadedFile.Text
        txtLog.Text = ""
        If String.IsNullOrWhiteSpace(folderIn) Then
            MessageBox.Show("Folder is empty!")
            Exit Sub
        End If
        If Directory.Exists(folderIn) = False Then
            MessageBox.Show("Folder " + folderIn + " does not exist!")
            Exit Sub
        End If
        Dim files() As String = Directory.GetFiles(folderIn, "*.msg.12", SearchOption.AllDirectories)
        If files.Length > 0 Then
            For i = 0 To files.Length - 1
                Extract_MSG(files(i), 1)
            Next
        End If
        MessageBox.Show("Done")

    End Sub

    ''' <summary>
    ''' Imports every *.msg.12 under the chosen folder using language index 1. Each file needs its
    ''' .txt beside it, and failures are reported per file.
    ''' </summary>
    Private Sub btnImportMSG_Click(sender As Object, e As EventArgs) Handles btnImportMSG.Click

        Dim folderIn As String = txtLoadedFile.Text
        txtLog.Text = ""
        If String.IsNullOrWhiteSpace(folderIn) Then
            MessageBox.Show("Folder is empty!")
            Exit Sub
        End If
        If Directory.Exists(folderIn) = False Then
            MessageBox.Show("Folder " + folderIn + " does not exist!")
            Exit Sub
        End If
        Dim files() As String = Directory.GetFiles(folderIn, "*.msg.12", SearchOption.AllDirectories)
        If files.Length > 0 Then
            For i = 0 To files.Length - 1
                Import_MSG(files(i), 1)
            Next
        End If
        MessageBox.Show("Done")
    End Sub

    ''' <summary>
    ''' Fills the folder text box that both buttons read.
    ''' </summary>
    Private Sub btnLoadFolder_Click(sender As Object, e As EventArgs) Handles btnLoadFolder.Click

        Dim browser As New FolderBrowserDialog
        If browser.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtLoadedFile.Text = browser.SelectedPath
        End If
    End Sub
End Class
