''' <summary>
''' The 32-bit x86 MurmurHash3, handed on to the HashDepot package. It stands in the global
''' namespace, where frmPatcher's "Imports MurMurHash3" looks for it.
''' </summary>
Namespace Global
    Public Module MurMurHash3
        Public Function Hash(stream As IO.Stream, seed As UInteger) As UInteger
            Return HashDepot.MurmurHash3.Hash32(stream, seed)
        End Function
    End Module
End Namespace
