''' <summary>
''' Files that the tests make: a new temporary folder, and the names lists that frmMain reads beside
''' the running program (under a test run, the test host), put back as they were on Dispose.
''' </summary>
Public Class TestFiles
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "re7loc-tests", Guid.NewGuid().ToString("N"))
    Private ReadOnly listsBefore As New Dictionary(Of String, String)

    Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub WriteNames(list As String, ParamArray lines As String())
        Dim names = Path.Combine(Application.StartupPath, list)
        If Not listsBefore.ContainsKey(names) Then listsBefore(names) = If(File.Exists(names), File.ReadAllText(names), Nothing)
        File.WriteAllLines(names, lines)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each list In listsBefore
            If list.Value Is Nothing Then File.Delete(list.Key) Else File.WriteAllText(list.Key, list.Value)
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
