Imports System.IO
Imports System.Text

Namespace BinaryOperations
    ''' <summary>
    ''' Reads little-endian numbers, bytes and UTF-16 strings from a file, starting at the given
    ''' position.
    ''' </summary>
    Public Class Reader
        Inherits BinaryReader

        Sub New(path As String, endian As Endian, position As Long)
            MyBase.New(File.OpenRead(path))
            BaseStream.Position = position
        End Sub

        Public ReadOnly Property Position As Long
            Get
                Return BaseStream.Position
            End Get
        End Property

        Public Sub Seek(offset As Long, Optional origin As SeekOrigin = SeekOrigin.Begin)
            BaseStream.Seek(offset, origin)
        End Sub

        Public Function ReadInt8() As SByte
            Return ReadSByte()
        End Function

        ''' <summary>
        ''' Reads UTF-16LE characters up to a two-byte zero, which is consumed but not returned.
        ''' </summary>
        Public Function ReadUnicodeStringToZero() As String
            Dim text As New StringBuilder
            Dim character As UShort = ReadUInt16()
            Do While character <> 0
                text.Append(ChrW(character))
                character = ReadUInt16()
            Loop
            Return text.ToString
        End Function
    End Class
End Namespace
