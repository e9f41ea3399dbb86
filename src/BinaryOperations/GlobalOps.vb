' Helper routines for a file-processing tool: rounding texture dimensions up to multiples of 128,
' swapping the bytes of each 16-bit pair in a buffer, replacing a file with its ".NEW" copy while
' keeping a backup, checking for or killing processes by name, busy-waiting, cleaning file names
' and creating folders. The methods share no state and can be called in any order.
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
        ' GetProcessesByName matches the process name without its ".exe" extension.
        Dim processes() As Process = Diagnostics.Process.GetProcessesByName(name)
        If processes.Count > 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' With the defaults, "a.bin" is renamed to "a.bin.ORIGINAL" and "a.bin.NEW" to "a.bin". This
    ''' happens only when both files exist. True is returned even when nothing moved, and False on
    ''' any exception.
    ''' </summary>
    Public Shared Function FileRenameWithBackup(ByVal fileOriginal As String, Optional ByVal extOriginal As String = ".ORIGINAL", Optional ByVal extNew As String = ".NEW", Optional ByVal delOriginal As Boolean = True) As Boolean
        Try
            If File.Exists(fileOriginal & extOriginal) AndAlso delOriginal Then
                File.Delete(fileOriginal & extOriginal)
            End If
            If File.Exists(fileOriginal & extNew) Then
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
    ''' <summary>
    ''' Spins on the stopwatch instead of sleeping, so the thread stays busy for interval
    ''' milliseconds; zero or a negative value returns at once.
    ''' </summary>
    Public Sub wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval

        Loop
        sw.Stop()
    End Sub
    Public Shared Function Byte2ReversMemory(ByVal fileInB() As Byte) As Byte()
        Try
            Dim inputStream As New MemoryStream(fileInB)
            Dim outputStream As New MemoryStream()
            Dim pair(1) As Byte
            Dim firstByte As Integer = 0
            Do While Not firstByte = -1
                firstByte = inputStream.ReadByte
                ' Steps back over the peeked byte so Read starts at it again.
                inputStream.Seek(-1, SeekOrigin.Current)
                If Not firstByte = -1 Then
                    ' At an odd-length end, count is 1 and that last byte is written unchanged.
                    Dim count As Integer = inputStream.Read(pair, 0, 2)
                    ' Swaps each 16-bit pair, e.g. 01 02 03 04 05 becomes 02 01 04 03 05.
                    Array.Reverse(pair, 0, count)
                    outputStream.Write(pair, 0, count)
                Else
                    Exit Do
                End If

            Loop
            inputStream.Close()
            outputStream.Close()
            ' MemoryStream.ToArray still works after Close.
            Return outputStream.ToArray()
        Catch ex As Exception
            ' On failure the caller gets a one-byte zero array, not Nothing.
            Return New Byte(0) {}
        End Try
    End Function
    Public Shared Function StopProccess(ByVal name As String)
        Dim processes() As Process = Diagnostics.Process.GetProcessesByName(name)
        For Each proc In processes
            proc.Kill()
        Next
        ' The array is captured before the kills, so this is True only when no process matched.
        If processes.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function RemoveInvalidFileNameChars(UserInput As String, Optional replWith As String = "") As String
        ' This includes path separators, so a full path loses its folder structure.
        Dim invalidWinChars() As Char = System.IO.Path.GetInvalidFileNameChars()
        For Each car In invalidWinChars
            UserInput = UserInput.Replace(car, replWith)
        Next
        Return UserInput
    End Function
    Public Shared Sub CreatePath(xpath As String)
        Try
            ' The trimmed path goes through FolderFromFileName, and the resulting folder is
            ' created only if it is missing.
            Dim xfold As String = FolderFromFileName(xpath.Trim)
            If Not Directory.Exists(xfold) Then
                Directory.CreateDirectory(xfold)
            End If
        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
End Namespace
