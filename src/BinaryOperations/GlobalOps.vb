Imports RE7_Loc.FileTextsOperations.Basics
Imports System.IO
Namespace BinaryOperations
Public Class GlobalOps
    Public Shared Function GetProperDimentionSizeForDDSxenon(dimention As UInt32) As UInt32
        ' Rounds up to the next multiple of 128, e.g. 201 becomes 256; multiples of 128, including
        ' 0, return unchanged.
        If (dimention Mod 128) Then
            Do While (dimention Mod 128)
                dimention += 1
            Loop
            Return dimention
        Else
            Return dimention
        End If
    End Function
    Public Function IsProcessRunning(ByVal name As String) As Boolean
        Dim processes() As Process = Diagnostics.Process.GetProcessesByName(name)
        If processes.Count > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Shared Function FileRenameWithBackup(ByVal fileOriginal As String, Optional ByVal extOriginal As String = ".ORIGINAL", Optional ByVal extNew As String = ".NEW", Optional ByVal delOriginal As Boolean = True) As Boolean
        Try
            ' The old backup must go first, because File.Move throws if the target exists; with
            ' delOriginal False an existing backup makes this return False.
            If File.Exists(fileOriginal & extOriginal) AndAlso delOriginal Then
                File.Delete(fileOriginal & extOriginal)
            End If
            If File.Exists(fileOriginal & extNew) Then
                ' Swaps only when both files exist; otherwise returns True and changes nothing.
                If File.Exists(fileOriginal) Then
                    File.Move(fileOriginal, fileOriginal & extOriginal)
                    File.Move(fileOriginal & extNew, fileOriginal)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval

        Loop
        sw.Stop()
    End Sub
    Public Shared Function Byte2ReversMemory(ByVal fileInB() As Byte) As Byte()
        Try
            Dim isteam As New MemoryStream(fileInB)
            Dim ousteam As New MemoryStream()
            Dim bt2rev(1) As Byte
            Dim rb As Integer = 0
            Do While Not rb = -1
                rb = isteam.ReadByte
                ' Steps back after the end-of-data check so the pair is read from its start.
                isteam.Seek(-1, SeekOrigin.Current)
                If Not rb = -1 Then
                    Dim count As Integer = isteam.Read(bt2rev, 0, 2)
                    ' Swaps each 16-bit pair, e.g. 01 02 03 04 05 becomes 02 01 04 03 05.
                    Array.Reverse(bt2rev, 0, count)
                    ousteam.Write(bt2rev, 0, count)
                Else
                    Exit Do
                End If

            Loop
            isteam.Close()
            ousteam.Close()
            Return ousteam.ToArray()
        Catch ex As Exception
            ' On error this returns one zero byte, not an empty array.
            Return New Byte(0) {}
        End Try
    End Function
    Public Shared Function StopProccess(ByVal Proc_es As String)
        Dim processes() As Process = Diagnostics.Process.GetProcessesByName(Proc_es)
        For Each proccz In processes
            proccz.Kill()
        Next
        ' Returns True only when no process matched; after killing any, it returns False.
        If processes.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function RemoveInvalidFileNameChars(UserInput As String, Optional replWith As String = "") As String
        Dim invalidWinChars() As Char = System.IO.Path.GetInvalidFileNameChars()
        For Each car In invalidWinChars
            UserInput = UserInput.Replace(car, replWith)
        Next
        Return UserInput
    End Function
    Public Shared Sub CreatePath(xpath As String)
        Try
            Dim xfold As String = FolderFromFileName(xpath.Trim)
            If Not Directory.Exists(xfold) Then
                Directory.CreateDirectory(xfold)
            End If
        Catch ex As Exception
            ' Errors are shown to the user, not raised to the caller.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
End Namespace
