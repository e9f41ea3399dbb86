Namespace BinaryOperations
    ''' <summary>
    ''' Byte order of the numbers that Reader and Writer handle; the files here are little-endian.
    ''' </summary>
    Public Enum Endian
        Little
    End Enum
End Namespace
