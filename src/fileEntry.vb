''' <summary>
''' Groups nine public string fields for one entry, each initialised empty so no field starts as
''' Nothing.
''' </summary>
Public Class fileEntry
    Public id As String = ""
    Public offset As String = ""
    Public cSize As String = ""
    Public uSize As String = ""
    Public fName As String = ""
    Public dumm1 As String = ""
    Public dumm2 As String = ""
    Public fNameLower As String = ""
    Public fNameUpper As String = ""
End Class
