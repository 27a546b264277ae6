' Represents one file on disk as a copyable item whose text, size and last-write time are loaded
' lazily on first request. Contents, LastModified, Name and Size each call ReadValues only while
' the _valuesRead flag is still False. That flag is set even when reading fails, so the file is
' read at most once. Path and ReadStreamToFile work straight from the stored path, and ShouldCopy
' and HasCopied are plain flags that callers set and read.
Imports System
Imports System.IO
Imports System.Text

Public Class Note
    Implements CopyableFile

    Dim _path As String
    Dim _contents As String
    Dim _bytes As Long
    Dim _lastmodifiedDate As DateTime
    Dim _shouldCopy As Boolean = False
    Dim _hasCopied As Boolean = False
    Dim _valuesRead As Boolean = False

    Sub New(_path As String)
        Me._path = _path
    End Sub

    Public ReadOnly Property Contents As String
        Get
            ' The first lazy member called pays for reading the whole file, and every later call
            ' returns the cached fields.
            If Not _valuesRead Then
                ReadValues()
            End If
            Return _contents

        End Get
    End Property

    ''' <summary>
    ''' Fills _bytes, _lastmodifiedDate and _contents in one pass. Any exception, from FileInfo or
    ''' the stream, replaces the contents with a fixed message. Fields assigned before the failure
    ''' keep their values and the rest keep their defaults, so Size can return 0.
    ''' </summary>
    Private Sub ReadValues()
        Try
            Dim FI As FileInfo = New FileInfo(_path)
            ' Reads in chunks of 1024 * 256 = 262,144 bytes and decodes them as UTF-8, carrying
            ' characters split across chunks over to the next one, appending to the contents.
            Dim data = New Byte(1024 * 256 - 1) {}
            Dim n As Integer
            _lastmodifiedDate = FI.LastWriteTime
            _bytes = FI.Length

            Using reader As Stream = New FileStream(_path, FileMode.Open, FileAccess.Read)
                Dim utf8Decoder As Decoder = System.Text.Encoding.UTF8.GetDecoder()
                ' Sized with GetMaxCharCount for a full chunk, so GetChars cannot overflow it. The
                ' decoder itself holds the bytes of an unfinished character between calls.
                Dim chars = New Char(System.Text.Encoding.UTF8.GetMaxCharCount(1024 * 256) - 1) {}
                Dim c As Integer
                n = reader.Read(data, 0, 1024 * 256)
                While n > 0
                    c = utf8Decoder.GetChars(data, 0, n, chars, 0)
                    ' _contents starts as Nothing, which VB concatenation treats as empty. An
                    ' empty file never enters the loop, so Contents returns Nothing rather than an
                    ' empty string.
                    _contents += New String(chars, 0, c)
                    n = reader.Read(data, 0, 1024 * 256)
                End While
                ' With flush True the decoder emits whatever bytes a truncated final character
                ' left behind instead of keeping them.
                c = utf8Decoder.GetChars(data, 0, 0, chars, 0, True)
                If c > 0 Then
                    _contents += New String(chars, 0, c)
                End If
                reader.Close()
                reader.Dispose()
            End Using
        Catch ex As Exception
            _contents = "Note failed to read"

        Finally
            ' Set in Finally, so a failed read also counts as done and is never retried.
            _valuesRead = True
        End Try

    End Sub


    Public Property HasCopied As Boolean Implements CopyableFile.HasCopied
        Get
            Return _hasCopied
        End Get
        Set(value As Boolean)
            _hasCopied = value
        End Set
    End Property

    Public Function LastModified() As Date Implements CopyableFile.LastModified
        If Not _valuesRead Then
            ReadValues()
        End If
        Return _lastmodifiedDate
    End Function

    Public Function Name() As String Implements CopyableFile.Name
        ' The name comes from the path alone, but calling Name still triggers the one-time full
        ' read.
        If _valuesRead = False Then
            ReadValues()
        End If
        ' Returns the file's own name: "C:\Notes\a.txt" gives "a.txt".
        Return IO.Path.GetFileName(_path)
    End Function

    Public Function Path() As String Implements CopyableFile.Path
        Return _path
    End Function

    Public Function ReadStreamToFile() As Stream Implements CopyableFile.ReadStreamToFile

        ' Each call opens a new read-only stream that the caller must dispose. It ignores the
        ' cached contents, so it reflects the file as it is now.
        Return New FileStream(_path, FileMode.Open, FileAccess.Read)

    End Function

    Public Property ShouldCopy As Boolean Implements CopyableFile.ShouldCopy
        Get
            Return _shouldCopy
        End Get
        Set(value As Boolean)
            _shouldCopy = value
        End Set
    End Property

    Public Function Size() As Long Implements CopyableFile.Size
        If Not _valuesRead Then
            ReadValues()
        End If
        Return _bytes
    End Function

End Class
