''' <summary>
''' One text file opened with Visual Basic's numbered file functions. The number it was opened
''' with is kept, so Read, Write and WriteLogFile need none, and _ReadNeuFile can test EOF on it.
''' </summary>
Public Class _File
    Public FileName As String
    Private FileNum As Integer

    Public Function OpenFileforReading(ByVal n As Integer) As Boolean
        Return OpenFile(n, OpenMode.Input)
    End Function

    Public Function OpenFileforWriting(ByVal n As Integer) As Boolean
        Return OpenFile(n, OpenMode.Output)
    End Function

    Private Function OpenFile(ByVal n As Integer, ByVal Mode As OpenMode) As Boolean
        Try
            FileOpen(n, FileName, Mode)
        Catch ex As Exception
            ShowError("Unable to open the file " & FileName & "." & vbCrLf & ex.Message)
            Return False
        End Try
        FileNum = n
        Return True
    End Function

    Public Function CheckFileSize() As Long
        Return LOF(FileNum)
    End Function

    Public Sub CloseFile(ByVal n As Integer)
        FileClose(n)
    End Sub

    ''' <summary>
    ''' The next line. Reading past the end throws, which the reader reports as an error in the file.
    ''' </summary>
    Public Function Read() As String
        Return LineInput(FileNum)
    End Function

    Public Sub Write(ByVal text As String)
        PrintLine(FileNum, text)
    End Sub

    Public Sub WriteLogFile(ByVal text As String)
        PrintLine(FileNum, text)
    End Sub

    Public Sub PCFWrite(ByVal n As Integer, ByVal text As String)
        PrintLine(n, text)
    End Sub
End Class
