''' <summary>
''' Describes one scanned file: its full path, its size and its copy status. Filename is derived
''' using the separator passed to the constructor, so both device "/" paths and local paths split
''' correctly.
''' </summary>
Public Class LastResortCopyFile
    
    'Source File Properties
    Dim _fullPath As String
    Dim _fileSize As Long = 0
    
    'Copy Status
    Enum LastResortCopyStatus
        kFileUnknown = 0
        kFileCopying = 1
        kFileSuccessful = 2
        kFileFailed = 3
    End Enum
    Dim _copyStatus As LastResortCopyStatus = LastResortCopyStatus.kFileUnknown
    Property CopyStatus() As LastResortCopyStatus
        Get
            Return _copyStatus
        End Get
        Set(ByVal value As LastResortCopyStatus)
            _copyStatus = value
        End Set
    End Property
    
    'Path
    Property FullPath As String
        Get
            Return _fullPath
        End Get
        Set(ByVal value As String)
            _fullPath = value
        End Set
    End Property
    ReadOnly Property FileSize As Long
        Get
            Return _fileSize
        End Get
    End Property
    ReadOnly Property Filename As String
        Get
            ' Keeps the text after the last separator. For example, "\a\b.mp3" has length 8 and
            ' its last "\" at index 2, so Right keeps 5 characters, giving "b.mp3". With no
            ' separator, the whole path comes back.
            Return Strings.Right(_fullPath, Len(_fullPath) - _fullPath.LastIndexOf(_dirSeperator) - 1)
        End Get
    End Property
    
    'Constructor
    Dim _dirSeperator As String
    Sub New(ByVal _fullPath As String, ByVal _fileSize As Long, Optional ByVal _dirSeperator As String = "\")
        
        Me._fullPath = _fullPath
        Me._dirSeperator = _dirSeperator
        Me._fileSize = _fileSize
        
    End Sub
    
End Class
