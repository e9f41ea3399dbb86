Imports System.IO
Imports System.Text

Namespace BinaryOperations
    ''' <summary>
    ''' Writes little-endian numbers, bytes and UTF-16 strings into an existing file, starting at
    ''' the given position. Seeking past the end and writing there extends the file.
    ''' </summary>
    Public Class Writer
        Inherits BinaryWriter

        Sub New(path As String, endian As Endian, position As Long)
            MyBase.New(New FileStream(path, FileMode.Open, FileAccess.Write))
            BaseStream.Position = position
        End Sub

        Public ReadOnly Property Position As Long
            Get
                Return BaseStream.Position
            End Get
        End Property

        Public Overloads Sub Seek(offset As Long, Optional origin As SeekOrigin = SeekOrigin.Begin)
            BaseStream.Seek(offset, origin)
        End Sub

        Public Sub WriteInt16(value As Short)
            Write(value)
        End Sub

        Public Sub WriteUInt32(value As UInteger)
            Write(value)
        End Sub

        Public Sub WriteInt64(value As Long)
            Write(value)
        End Sub

        Public Sub WriteUInt64(value As ULong)
            Write(value)
        End Sub

        ''' <summary>
        ''' Writes the text as UTF-16LE without a terminator; callers add the two-byte zero.
        ''' </summary>
        Public Sub WriteUnicodeString(text As String)
            Write(Encoding.Unicode.GetBytes(text))
        End Sub
    End Class
End Namespace
