' Reads integers stored seven bits per byte from a stream, passing straight through to
' BinaryReader's own decoder.
Imports System.IO

Namespace BinaryOperations
    Public Class Read7BitEncodedIntStream
        Inherits BinaryReader
        Sub New(stream As Stream)
            MyBase.New(stream)
        End Sub

        Public Overloads Function Read7BitEncodedInt() As Integer
            Return MyBase.Read7BitEncodedInt
        End Function
    End Class
End Namespace
