' Presents a device reached through an AFCDevice provider as a read-only iPod and loads its music
' library from the device. The constructor copies identity from the reference, subscribes to
' connect and disconnect notifications and collects the music folder paths, creating folders when
' none exist. It then tries three database formats in turn: the newer SQLite library, the legacy
' set of four .itdb files, and the binary database file. After that it loads the artwork database.
' The two SQLite loaders first copy the device files into a random local temp folder, hand the
' local paths to the base-class loaders and delete the folder afterwards. The file-system
' overrides map onto the provider's Exists, IsDirectory and CreateDirectory calls, with "/" as
' both root and separator, and space figures come from the provider's DeviceAttributes.
Imports KNFoundation
Imports KNFoundation.KNCommon
Imports KNFoundation.KNNotificationCentre

''' <summary>
'''   An iPod touch or iPhone that is connected via AFC in Apple File Connection mode.
'''   This may be a phone or music player running a standard firmware or a
'''   modified firmware exposing AFC. 
''' </summary>
''' <remarks>
'''   An AFC exposed phone or music player must still physically be connected to
'''   the machine. Wi-Fi music players cannot be treated as if they were AFC when
'''   they are not physically attached, self-exposed over Wi-Fi.
''' </remarks>
Public Class AFCiPod
    Inherits iPod

    ''' <summary>
    ''' All device I/O goes through this provider, which the constructor sets once from the
    ''' reference.
    ''' </summary>
    Private WithEvents provider As AFCDevice
    ''' <summary>
    ''' Name's getter returns this value, and its setter writes only to the base class, so the
    ''' getter keeps returning the reference's name.
    ''' </summary>
    Private afcDeviceName As String

    Sub New(ByRef ref As AFCiPodReference, Optional ByVal TypesToID3Scan As String() = Nothing)
        MyBase.New()
        provider = ref.AFCProvider
        MyBase._connected = True
        Me.AutodetectedSerialNumber = ref.SerialNumber
        Me.afcDeviceName = ref.Name
        ' This must stay after provider is assigned, because the Type getter reads
        ' provider.DeviceAttributes.
        Me.AutodetectedType = Type

        ' Both handlers are registered by notification name on the shared centre, so each instance
        ' hears every device's connect and disconnect.
        Call KNNotificationCentre.SharedCentre.AddObserverForNotificationName(AddressOf Me.deviceDisconnected, "AFCFactory_AFCDeviceWasDisconnected")
        Call KNNotificationCentre.SharedCentre.AddObserverForNotificationName(AddressOf Me.deviceConnected, "AFCFactory_AFCDeviceWasConnected")

        Me.TypesToScanForID3 = TypesToID3Scan

        Dim ok As Boolean
        ' With BasePath and DirectorySeparator both "/", this builds "/iTunes_Control/Music".
        Dim MusicPath As String = BasePath & "iTunes_Control" & DirectorySeparator & "Music"
        If DirectoryExists(MusicPath) Then
            ' Each subfolder name from the device is appended as a full path, growing the
            ' base-class array by one slot per folder.
            Dim MusicFolders() As String = AFCProvider.GetDirectories(MusicPath)
            For Each fName As String In MusicFolders
                ReDim Preserve myMusicFolders(UBound(myMusicFolders) + 1)
                myMusicFolders(UBound(myMusicFolders)) = MusicPath & DirectorySeparator & fName
            Next
            ' When the array is still empty, it creates 31 folders, F00 through F30; Format(7,
            ' "00") gives "F07". A failed CreateDirectory throws IOException, which aborts
            ' construction.
            If UBound(myMusicFolders) = -1 Then
                Dim i As Int32
                For i = 0 To 30 Step 1
                    Dim folderName As String = "F" & Format(i, "00")
                    CreateDirectory(MusicPath & DirectorySeparator & folderName)
                    ReDim Preserve myMusicFolders(i)
                    myMusicFolders(i) = MusicPath & DirectorySeparator & folderName
                Next
            End If
        End If

        ' Each loader returns False when its files are missing or fail to load, so control falls
        ' through to the next format.
        ok = loadFromiOS5SQLiteDatabases()

        If Not ok Then
            ok = loadFromLegacySQLiteDatabases()
        End If

        If Not ok Then
            Try
                ' Only this last fallback throws; any parse failure is wrapped with the original
                ' exception as the inner exception.
                parseiTunesDBFromAFCDevice("", "/iTunes_Control/iTunes/iTunesDB")
            Catch ex As Exception
                Throw New Exception("Could not read database.", ex)
            End Try
        End If

        ' This runs whichever loader succeeded, and it returns quietly when the device has no
        ' artwork database.
        parseArtworkDB()
    End Sub

    ''' <summary>
    ''' Returns True only when the main database was copied to local disk and the local loader
    ''' accepted it.
    ''' </summary>
    Public Function loadFromiOS5SQLiteDatabases() As Boolean
        Dim sqlitePath As String = "/iTunes_Control/iTunes/"
        If Not provider.IsDirectory(sqlitePath) Then Return False

        Dim SQLPath As String = sqlitePath & "MediaLibrary.sqlitedb"
        Dim SHMPath As String = sqlitePath & "MediaLibrary.sqlitedb-shm"
        Dim WALPath As String = sqlitePath & "MediaLibrary.sqlitedb-wal"

        If Not provider.Exists(SQLPath) Then Return False

        ' The temp folder is named after a random non-negative integer under the system temp path,
        ' for example "...\Temp\123456\".
        Dim tempNumber As String = New Random().Next.ToString
        Dim tempPath As String = IO.Path.GetTempPath() & tempNumber & "\"
        Call IO.Directory.CreateDirectory(tempPath)

        Dim ok As Boolean = True
        Dim archived As Boolean = False
        Dim tempSQLPath As String = tempPath & "MediaLibrary.sqlitedb"
        Dim tempSHMPath As String = tempPath & "MediaLibrary.sqlitedb-shm"
        Dim tempWALPath As String = tempPath & "MediaLibrary.sqlitedb-wal"

        If Not provider.CopyDeviceFileToLocalPath(SQLPath, tempSQLPath) Then ok = False
        ' The -shm and -wal files are copied when present and keep the main file's name plus
        ' suffix, so SQLite finds the write-ahead log next to the copy and sees committed changes
        ' not yet merged into the main file. Failures in these two copies are not checked.
        If provider.Exists(SHMPath) Then provider.CopyDeviceFileToLocalPath(SHMPath, tempSHMPath)
        If provider.Exists(WALPath) Then provider.CopyDeviceFileToLocalPath(WALPath, tempWALPath)
        If ok Then archived = loadFromLocaliOS5SQLiteDatabase(tempSQLPath)

        Try
            ' A failed delete is ignored and does not change the result.
            IO.Directory.Delete(tempPath, True)
        Catch ex As Exception
            'meh, let the os clean up
        End Try
        Return (ok And archived)
    End Function

    ''' <summary>
    ''' All four .itdb files must exist, or it returns False before any temp folder is created.
    ''' </summary>
    Public Function loadFromLegacySQLiteDatabases() As Boolean
        Dim sqlitePath As String = "/iTunes_Control/iTunes/iTunes Library.itlp/"
        If Not provider.IsDirectory(sqlitePath) Then Return False

        Dim ITDBPath As String = sqlitePath & "Library.itdb"
        Dim EXTDBPath As String = sqlitePath & "Extras.itdb"
        Dim LOCDBPath As String = sqlitePath & "Locations.itdb"
        Dim DYNDBPath As String = sqlitePath & "Dynamic.itdb"

        If Not provider.Exists(ITDBPath) Then Return False
        If Not provider.Exists(EXTDBPath) Then Return False
        If Not provider.Exists(LOCDBPath) Then Return False
        If Not provider.Exists(DYNDBPath) Then Return False
        Dim tempNumber As String = New Random().Next.ToString
        Dim tempPath As String = IO.Path.GetTempPath() & tempNumber & "\"
        Call IO.Directory.CreateDirectory(tempPath)

        Dim ok As Boolean = True
        Dim archived As Boolean = False
        Dim tempITDBPath As String = tempPath & "Library.itdb"
        Dim tempEXTDBPath As String = tempPath & "Extras.itdb"
        Dim tempLOCDBPath As String = tempPath & "Locations.itdb"
        Dim tempDYNDBPath As String = tempPath & "Dynamic.itdb"

        ' Every copy is attempted even after one fails. Loading runs only when all four succeeded,
        ' and the temp folder is deleted either way.
        If Not provider.CopyDeviceFileToLocalPath(ITDBPath, tempITDBPath) Then ok = False
        If Not provider.CopyDeviceFileToLocalPath(EXTDBPath, tempEXTDBPath) Then ok = False
        If Not provider.CopyDeviceFileToLocalPath(LOCDBPath, tempLOCDBPath) Then ok = False
        If Not provider.CopyDeviceFileToLocalPath(DYNDBPath, tempDYNDBPath) Then ok = False
        If ok Then archived = loadFromLocalLegacySQLiteDatabases(tempITDBPath, tempEXTDBPath, tempLOCDBPath, tempDYNDBPath)

        Try
            IO.Directory.Delete(tempPath, True)
        Catch ex As Exception
            'meh, let the os clean up
        End Try
        Return (ok And archived)
    End Function

    ''' <summary>
    ''' A Model attribute containing "iPhone" gives the phone type; any other model, a missing Model
    ''' key or missing attributes all give the touch type.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As PUCoreConstants.iPodType
        Get
            Dim dict As Dictionary(Of String, String) = provider.DeviceAttributes
            If dict IsNot Nothing Then
                If dict.ContainsKey("Model") Then
                    Dim model As String = dict("Model")
                    If model.Contains("iPhone") Then
                        Return PUCoreConstants.iPodType.kiPodTypeiPhone
                    Else
                        Return PUCoreConstants.iPodType.kiPodTypeTouch
                    End If
                Else
                    Return PUCoreConstants.iPodType.kiPodTypeTouch
                End If
            Else
                Return PUCoreConstants.iPodType.kiPodTypeTouch
            End If
        End Get
    End Property

    ''' <summary>
    ''' This follows the same Model test as Type. Missing information gives "Unknown AFC Device"
    ''' here, while Type falls back to touch.
    ''' </summary>
    Public Overrides ReadOnly Property FriendlyType() As String
        Get
            Dim dict As Dictionary(Of String, String) = provider.DeviceAttributes
            If dict IsNot Nothing Then
                If dict.ContainsKey("Model") Then
                    Dim model As String = dict("Model")
                    If model.Contains("iPhone") Then
                        Return "iPhone"
                    Else
                        Return "iPod touch"
                    End If
                Else
                    Return "Unknown AFC Device"
                End If
            Else
                Return "Unknown AFC Device"
            End If
        End Get
    End Property

    Public Overrides Function SupportedForWriting() As Boolean
        Return False
    End Function

    Public Overrides Function SupportedForReading() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' ArtworkRep uses this to open artwork files on the device.
    ''' </summary>
    Public Function AFCProvider() As AFCDevice
        Return Me.provider
    End Function

    Public Overrides ReadOnly Property FWID() As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Property Name() As String
        Get
            Return afcDeviceName
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    Public Overrides Function SupportedForSparseArtwork() As Boolean
        Return True
    End Function

    ''' <summary>
    '''   Parses the iTunesDB file and creates the appropriate records and
    '''   Objects in BasePath.
    ''' </summary>
    ''' <param name="basePath">The path to the base directory.</param>
    Private Sub parseiTunesDBFromAFCDevice(ByVal basePath As String, Optional ByVal DBPath As String = Nothing)

        ' The whole file is buffered in memory, in 256 KiB reads until Read returns 0, before
        ' parsing starts.
        Dim dbFileStream As New IO.MemoryStream
        '256kb buffers
        Dim fileBuffer(262143) As Byte
        Dim bytesRead As Int32
        Dim iPhFile As iPhoneFile = iPhoneFile.OpenRead(provider, DBPath)
        Try
            bytesRead = iPhFile.Read(fileBuffer, 0, 262144)
            While bytesRead > 0
                dbFileStream.Write(fileBuffer, 0, bytesRead)
                bytesRead = iPhFile.Read(fileBuffer, 0, 262144)
            End While
        Finally
            ' Close and Dispose run even when a read throws.
            iPhFile.Close()
            iPhFile.Dispose()
        End Try

        ' The writes leave the position at the end, so the stream is rewound before the parser
        ' reads it.
        dbFileStream.Seek(0, IO.SeekOrigin.Begin)
        Me.parseiTunesDB("", New IO.BinaryReader(dbFileStream))
    End Sub

    Friend Overrides Sub parseArtworkDB()
        ' The literal "/" matches DirectorySeparator, which gives
        ' "/iTunes_Control/Artwork/ArtworkDB".
        Dim artworkDBPath As String = BasePath & "iTunes_Control/Artwork/ArtworkDB"
        If Not FileExists(artworkDBPath) Then Exit Sub

        Dim dbFileStream As New IO.MemoryStream
        '256kb buffers
        Dim fileBuffer(262143) As Byte
        Dim bytesRead As Int32
        Dim iPhFile As iPhoneFile = iPhoneFile.OpenRead(provider, artworkDBPath)
        Try
            bytesRead = iPhFile.Read(fileBuffer, 0, 262144)
            While bytesRead > 0
                dbFileStream.Write(fileBuffer, 0, bytesRead)
                bytesRead = iPhFile.Read(fileBuffer, 0, 262144)
            End While
        Finally
            iPhFile.Close()
            iPhFile.Dispose()
        End Try

        dbFileStream.Seek(0, IO.SeekOrigin.Begin)
        Me.parseArtworkDBWithStream(New IO.BinaryReader(dbFileStream))
    End Sub

    'Since we use AFC, we should catch the disconnect event here
    Private Sub deviceDisconnected(ByVal notification As KNNotification)
    End Sub

    Private Sub deviceConnected(ByVal notification As KNNotification)
    End Sub

    Public Overrides ReadOnly Property SerialNumber() As String
        Get
            Return MyBase.AutodetectedSerialNumber
        End Get
    End Property

    Public Overrides ReadOnly Property FreeSpace() As Long
        Get
            'assume information has not changed since we read it at first connection
            'this is managed on-device instead of by us, after all
            Dim attributes As Dictionary(Of String, String) = Me.AFCProvider.DeviceAttributes()
            If attributes IsNot Nothing AndAlso attributes.ContainsKey("FSFreeBytes") Then
                Try
                    ' A value CLng cannot parse gives 0, the same result as a missing key.
                    Return CLng(attributes("FSFreeBytes"))
                Catch ex As Exception
                    Return 0
                End Try
            Else
                Return 0
            End If
        End Get
    End Property


    ''' <summary>
    ''' This opens "/iTunes_Control/Artwork/F" plus the Correlation plus "_1.ithmb" for writing, the
    ''' same name ArtworkRep reads; Correlation 42 gives F42_1.ithmb. The caller owns the returned
    ''' stream.
    ''' </summary>
    Friend Overrides Function StreamForImageFormat(ByRef format As ImageFormat) As System.IO.Stream
        Dim ArtworkBasePath As String = Me.BasePath & "iTunes_Control" & Me.DirectorySeparator & "Artwork" & Me.DirectorySeparator
        Return iPhoneFile.OpenWrite(provider, ArtworkBasePath & "F" & Strings.Format(format.Correlation, "#") & "_1.ithmb")
    End Function

    Public Overrides ReadOnly Property UsedSpace() As Long
        Get
            'assume information has not changed since we read it at first connection
            'this is managed on-device instead of by us, after all
            Return Me.Capacity - Me.FreeSpace
        End Get
    End Property

    Public Overrides ReadOnly Property Capacity() As Long
        Get
            'assume information has not changed since we read it at first connection
            'this is managed on-device instead of by us, after all
            Dim attributes As Dictionary(Of String, String) = provider.DeviceAttributes
            If attributes IsNot Nothing AndAlso attributes.ContainsKey("FSTotalBytes") Then
                Try
                    Return CLng(attributes("FSTotalBytes"))
                Catch ex As Exception
                    Return 0
                End Try
            Else
                Return 0
            End If
        End Get
    End Property

    Public Overrides Function FileExists(ByVal path As String) As Boolean
        ' This returns True only for an existing path that is not a directory.
        If Me.AFCProvider.Exists(path) Then
            If Me.AFCProvider.IsDirectory(path) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Public Overrides Function DirectoryExists(ByVal path As String) As Boolean
        ' This returns True only for an existing path that is a directory.
        If Me.AFCProvider.Exists(path) Then
            If Me.AFCProvider.IsDirectory(path) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Overrides Sub CreateDirectory(ByVal path As String)
        ' The provider reports failure by returning False, and that is turned into an exception so
        ' callers such as the constructor stop.
        If Not Me.AFCProvider.CreateDirectory(path) Then
            Throw New System.IO.IOException("Could not create directory " & path)
        End If
    End Sub

    Public Overrides ReadOnly Property DirectorySeparator() As String
        Get
            Return "/"
        End Get
    End Property

    ''' <summary>
    ''' Device paths are built by appending to this root, so every path here is absolute from the
    ''' device root.
    ''' </summary>
    Public Overrides ReadOnly Property BasePath() As String
        Get
            Return "/"
        End Get
    End Property

End Class
