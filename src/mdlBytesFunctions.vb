Option Strict On

Module mdlBytesFunctions
    Public Function Bytes_To_String(bytes_Input() As Byte) As String
        ' Each byte becomes exactly two uppercase digits, so 10 gives "0A" and pairs stay
        ' aligned for HexToByteArray.
        Dim hexBuilder As New System.Text.StringBuilder(bytes_Input.Length * 2)
        For Each b As Byte In bytes_Input
            hexBuilder.Append(Hex(b).PadLeft(2, "0"c))
        Next
        Return hexBuilder.ToString
    End Function

    Public Function HexToByteArray(ByVal hex As String) As Byte()
        'Convert from hex string back to byte array
        Dim length As Integer = hex.Length
        ' Expects an even length; an odd one throws on the final pair.
        Dim buff(length \ 2 - 1) As Byte
        For i As Integer = 0 To hex.Length - 1 Step 2
            buff(i \ 2) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return buff
    End Function

    Public Function StringToHex(ByVal text As String) As String
        'Convert from string to hex string
        Dim hexString As String = Nothing
        For i As Integer = 0 To text.Length - 1
            ' Two uppercase digits at least, like Bytes_To_String, because Replace compares
            ' case-sensitively.
            hexString += Asc(text.Substring(i, 1)).ToString("X2")
        Next
        Return hexString
    End Function

    Public Function ReplaceData(bytesIN() As Byte, what As String, withs As String) As Byte()
        Dim bytesSTR As String = Bytes_To_String(bytesIN)

        Dim hexRes As String = String.Empty
        Dim withFix As String = StringToHex(withs)

        Dim whatFix As String = StringToHex(what)
        ' Only matches that start on a byte boundary are replaced. An empty withs deletes each
        ' match; an empty what puts withs in front of the data.
        hexRes = System.Text.RegularExpressions.Regex.Replace(bytesSTR, "\G((?:..)*?)" & whatFix, "${1}" & withFix)

        Dim result() As Byte = HexToByteArray(hexRes)

        Return result
    End Function
End Module
