' Holds one artwork entry and its per-size representations, and converts pixels between bitmaps
' and the 16-bit packed values stored in artwork files. AlbumArt keeps a growing array of
' ArtworkRep, shows the widest one, and on assignment rescales the new picture into one in-memory
' rep for each format the parent iPod reports. Save writes each rep's bytes into the writer for
' its format, in place when the entry is already in the database and appended otherwise, and
' records the offset. ArtworkRep loads its bitmap lazily from the file chosen by its Correlation,
' at Offset for Length bytes, decoding 5-5-5 pixels for AFCiPod parents and 5-6-5 pixels
' otherwise.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class AlbumArt
    ''' <summary>
    ''' This starts as an empty array, so UBound returns -1 rather than failing, and the checks
    ''' below test for -1.
    ''' </summary>
    Private ArtReps() As ArtworkRep

    Private artworkID As UInt32
    Private mainTrack As Int64   'we may want to go ahead and resolve a track object to increase performance
    'but changing record types might be weird once we allow importing into iTunes DBs
    Private parentiPod As iPod

    ''' <summary>
    ''' Save uses this to choose between overwriting at the stored offset and appending, and then
    ''' sets it to True.
    ''' </summary>
    Friend IsInDB As Boolean
    Friend HasBeenChanged As Boolean

    Friend Sub New(ByVal mhiiID As UInt32, ByVal trackID As Int64, ByVal parent As iPod)
        MyBase.New()
        ReDim ArtReps(-1)
        Me.artworkID = mhiiID
        Me.mainTrack = trackID
        Me.parentiPod = parent
    End Sub

    Friend Function ID() As UInt32
        Return Me.artworkID
    End Function

    Friend Property trackID() As Int64
        Get
            Return mainTrack
        End Get
        Set(ByVal value As Int64)
            mainTrack = value
        End Set
    End Property

    ''' <summary>
    ''' The array grows by exactly one slot per call, and reps keep their insertion order.
    ''' </summary>
    Friend Sub AddArtworkRep(ByVal rep As ArtworkRep)
        ReDim Preserve ArtReps(UBound(ArtReps) + 1)
        ArtReps(UBound(ArtReps)) = rep
    End Sub

    Friend Function AlbumArtReps() As ArtworkRep()
        Return ArtReps
    End Function

    Public ReadOnly Property FullResolutionImageRepIsInMemory() As Boolean
        Get
            ' The rep with the greatest Width is chosen; on a tie the earliest one wins.
            If UBound(ArtReps) = -1 Then Return False
            Dim largestRep As ArtworkRep = ArtReps(0)
            For Each rep As ArtworkRep In ArtReps
                If rep.Width > largestRep.Width Then
                    largestRep = rep
                End If
            Next
            Return largestRep.InMemory
        End Get
    End Property

    Public Property Picture() As System.Drawing.Bitmap
        Get
            If UBound(ArtReps) = -1 Then Return Nothing
            ' The same widest-rep choice is made here. Reading its Picture may load the bitmap
            ' from the device or disk.
            Dim largestRep As ArtworkRep = ArtReps(0)
            For Each rep As ArtworkRep In ArtReps
                If rep.Width > largestRep.Width Then
                    largestRep = rep
                End If
            Next
            Return largestRep.Picture
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            SetArtwork(value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the first rep whose Correlation matches, or Nothing, in which case Save skips that
    ''' format.
    ''' </summary>
    Friend Function RepForFormat(ByVal format As ImageFormat) As ArtworkRep
        For Each rep As ArtworkRep In AlbumArtReps()
            If rep.Correlation = format.Correlation Then
                Return rep
            End If
        Next
        Return Nothing
    End Function

    Friend Sub Save(ByVal streams As Dictionary(Of ImageFormat, BinaryWriter))
        For Each imageFormat As ImageFormat In streams.Keys
            Dim rep As ArtworkRep = RepForFormat(imageFormat)
            Dim stream As BinaryWriter = streams(imageFormat)
            Dim off As UInt32
            If rep IsNot Nothing Then
                ' For example, a new entry whose writer stream is 3000 bytes long is appended at
                ' 3000 and Offset becomes 3000, so the next save overwrites at 3000.
                If Me.IsInDB Then
                    off = rep.Offset
                Else
                    off = stream.BaseStream.Length
                End If
                stream.BaseStream.Position = off
                stream.Write(rep.GetPictureAsBytes(imageFormat))
                rep.Offset = off
            End If
        Next
        ' Both flags are set even when no format had a matching rep.
        Me.IsInDB = True
        Me.HasBeenChanged = False
    End Sub

    Private Function SetArtwork(ByVal Picture As System.Drawing.Bitmap) As Boolean
        Dim oldReps() As ArtworkRep = ArtReps
        ReDim ArtReps(-1)
        Dim formats() As ImageFormat = parentiPod.ArtworkImageFormats()
        For Each format As ImageFormat In formats
            Dim scale As Double
            Dim drawX As Int32
            Dim drawY As Int32
            Dim drawWidth As Int32
            Dim drawHeight As Int32
            ' Landscape pictures fill the format's width and are centred vertically. A 400x200
            ' picture into 128x128 gives a scale of 0.5, a 128x64 draw and drawY = 64 - 32 = 32.
            ' Square and portrait pictures fill the height instead.
            If Picture.Width > Picture.Height Then
                scale = CDbl(Picture.Height) / CDbl(Picture.Width)
                drawWidth = format.Width
                drawHeight = CInt((format.Width * scale))
                drawX = 0
                drawY = CInt((format.Height / 2) - (drawHeight / 2))
            Else
                scale = CDbl(Picture.Width) / CDbl(Picture.Height)
                drawHeight = format.Height
                drawWidth = CInt((format.Height * scale))
                drawY = 0
                drawX = CInt(((format.Width / 2) - (drawWidth / 2)))
            End If

            ' The new rep lives only in memory. It keeps the stored offset of the rep it replaces.
            Dim fullSizeImage As New Bitmap(format.Width, format.Height)

            Dim myGraphics As Graphics = Graphics.FromImage(fullSizeImage)

            ' The white fill shows in the margins the scaled picture does not cover.
            myGraphics.FillRectangle(Brushes.White, 0, 0, format.Width, format.Height)
            myGraphics.DrawImage(Picture, drawX, drawY, drawWidth, drawHeight)
            myGraphics.Dispose()

            Dim rep As New ArtworkRep(parentiPod)
            rep.InMemory = True
            rep.Width = format.Width
            rep.Height = format.Height
            rep.Picture = fullSizeImage
            rep.Correlation = format.Correlation
            For Each oldRep As ArtworkRep In oldReps
                If oldRep.Correlation = format.Correlation Then rep.Offset = oldRep.Offset
            Next
            AddArtworkRep(rep)
        Next
        'set the world spinning
        Return True
    End Function
End Class

Friend Class ArtworkRep
    ''' <summary>
    ''' These are the byte position and byte count of this rep's pixels inside its .ithmb file, and
    ''' Correlation picks which file that is.
    ''' </summary>
    Friend Offset As Int32
    Friend Correlation As Int32
    Friend Width As Int32
    Friend Height As Int32
    Friend Length As Int32

    Friend ParentiPod As iPod
    Friend InMemory As Boolean
    Private _picture As Bitmap

    Friend Sub New(ByRef theiPod As iPod)
        MyBase.New()
        ParentiPod = theiPod
    End Sub

    Friend Sub New()
        MyBase.New()
    End Sub

    Friend Property Picture() As Bitmap
        Get
            ' A failed or skipped load leaves _picture as Nothing, so every later read retries the
            ' load.
            If _picture Is Nothing Then
                GetArtworkFromDB()
            End If
            Return _picture
        End Get
        Set(ByVal value As Bitmap)
            _picture = value
            InMemory = True
        End Set
    End Property

    ''' <summary>
    ''' Reads Length bytes at Offset and decodes them row by row into a new bitmap. It exits without
    ''' an image when the file does not exist.
    ''' </summary>
    Friend Sub GetArtworkFromDB()
        Dim tempMemStream As New MemoryStream
        Dim dbFileStream As BinaryReader

        If TypeOf ParentiPod Is AFCiPod Then
            Dim myiPod As AFCiPod = ParentiPod

            ' Correlation 42 gives "/iTunes_Control/Artwork/F42_1.ithmb", the same name
            ' AFCiPod.StreamForImageFormat writes.
            Dim ArtworkBasePath As String = "/iTunes_Control/Artwork/" & "F" & Format(Correlation, "#") & "_1.ithmb"
            If Not myiPod.FileExists(ArtworkBasePath) Then
                Exit Sub
            End If

            Dim f As iPhoneFile = iPhoneFile.OpenRead(myiPod.AFCProvider, ArtworkBasePath)
            f.Seek(Offset, IO.SeekOrigin.Begin)
            Dim tempStream As New MemoryStream
            Dim tempBuffer(Length - 1) As Byte
            ' A single Read may return fewer than Length bytes, and only the bytes returned are
            ' kept.
            Dim bytesRead As Int32 = f.Read(tempBuffer, 0, Length)
            tempStream.Write(tempBuffer, 0, bytesRead)
            tempStream.Seek(0, IO.SeekOrigin.Begin)
            dbFileStream = New BinaryReader(tempStream)

            ' The device file is released once its bytes are copied, and decoding then reads from
            ' memory.
            f.Dispose()
        Else
            ' Non-AFC parents read the file straight from local disk with backslash paths, and the
            ' position is set on the open stream.
            Dim ArtworkBasePath As String = ParentiPod.BasePath & "iPod_Control\Artwork\" & "F" & Format(Correlation, "#") & "_1.ithmb"
            If Not IO.File.Exists(ArtworkBasePath) Then
                Exit Sub
            End If
            dbFileStream = New BinaryReader(New FileStream(ArtworkBasePath, FileMode.Open, FileAccess.Read))
            dbFileStream.BaseStream.Position = Offset
        End If

        Try
        'brain tumor like code to follow

        If Width > Height Then
            Height = Width
        Else
            Width = Height
        End If

        Dim bitMap As Bitmap
        ' (int)(value * 8.226), to scale values

        Dim b As Int32
        Dim g As Int32
        Dim r As Int32
        Dim val As Int16
        ' Starting at -1 makes the first increment place the first pixel at column 0. Reaching
        ' Width - 1 wraps to column 0 of the next row.
        Dim touchedPoint As Int32 = -1
        Dim y As Int32

        If TypeOf ParentiPod Is AFCiPod Then
            bitMap = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppRgb)
            For x As Int32 = 0 To Length - 2 Step 2 'this could be length-1 due to the increment at the end of the loop
                ' This stops decoding quietly when fewer bytes were read than Length promised.
                If dbFileStream.BaseStream.Length > 0 AndAlso dbFileStream.BaseStream.Position + 2 <= dbFileStream.BaseStream.Length Then
                    val = dbFileStream.ReadInt16()

                    ' This is 5-5-5 packing: blue in bits 0-4, green in bits 5-9 and red in bits
                    ' 10-14, each 0-31 value scaled by 8.226. A field of 31 gives 255 and 16 gives
                    ' 132.
                    b = CInt((val And 31) * 8.226)
                    g = CInt(((val And 992) >> 5) * 8.226)
                    r = CInt(((val And 31744) >> 10) * 8.226)

                    If touchedPoint = (Width - 1) Then
                        touchedPoint = 0
                        y += 1
                    Else
                        touchedPoint += 1
                    End If
                    ' Pixels past the bitmap's bounds are dropped.
                    If (touchedPoint < bitMap.Width) And (y < bitMap.Height) Then bitMap.SetPixel(touchedPoint, y, Color.FromArgb(r, g, b))
                End If
            Next
        Else
            bitMap = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppRgb)
            For x As Int32 = 0 To Length - 2 Step 2 'this could be length-1 due to the increment at the end of the loop
                ' RGB565 uses bits 0-4 for blue, 5-10 for green (six bits, scaled by 4.04762) and
                ' 11-15 for red.
                val = dbFileStream.ReadInt16()

                b = CInt((val And 31) * 8.226)
                ' The six-bit green field ranges over 0-63, and 63 * 4.04762 gives 255.
                g = CInt(((val And 2016) >> 5) * 4.04762)
                r = CInt(((val And 63488) >> 11) * 8.226)

                If touchedPoint = (Width - 1) Then
                    touchedPoint = 0
                    y += 1
                Else
                    touchedPoint += 1
                End If
                If (touchedPoint < bitMap.Width) And (y < bitMap.Height) Then bitMap.SetPixel(touchedPoint, y, Color.FromArgb(r, g, b))
            Next
        End If

        Me._picture = bitMap
        Me.InMemory = True
        Finally
            dbFileStream.Close()
        End Try
    End Sub

    Friend Function GetPictureAsBytes(ByVal format As ImageFormat) As Byte()
        ' Both operands are evaluated, so reading Picture triggers the lazy load, and Nothing is
        ' returned only when nothing is held in memory and no image could be loaded.
        If Not InMemory And Me.Picture Is Nothing Then
            Return Nothing
        End If
        Dim pictureStream As New MemoryStream

        Dim highbit As Short
        Dim midbit As Short
        Dim bigbit As Short
        Dim val As Short
        Dim rgb As Color

        Dim bufferStream As New BinaryWriter(pictureStream)
        ' Pixels are written row by row, two bytes each, the order GetArtworkFromDB reads them
        ' back in.
        For y As Int32 = 0 To Picture.Height - 1
            For x As Int32 = 0 To Picture.Width - 1
                rgb = Me.Picture.GetPixel(x, y)
                Dim r As Short = CType(rgb.R, Int16)
                rgb = Me.Picture.GetPixel(x, y)
                Dim g As Short = CType(rgb.G, Int16)
                rgb = Me.Picture.GetPixel(x, y)
                Dim b As Short = CType(rgb.B, Int16)

                If TypeOf ParentiPod Is AFCiPod Then
                    ' Encoding reverses the decode scaling: 255 / 8.226 rounds to 31 and 132 /
                    ' 8.226 rounds to 16.
                    highbit = CType((b / 8.226), Short)
                    midbit = CType((g / 8.226), Int16) << 5
                    ' The shifts of 5 and 10 here, and 5 and 11 in the other branch, match the
                    ' masks the decoder uses for each parent type.
                    bigbit = CType((r / 8.226), Int16) << 10
                Else
                    highbit = CType((b / 8.226), Int16)
                    midbit = CType((g / 4.04762), Int16) << 5
                    bigbit = CType((r / 8.226), Int16) << 11
                End If

                val = highbit Or bigbit
                val = val Or midbit

                bufferStream.Write(val)
            Next
        Next

        Dim myReturn As Byte() = pictureStream.ToArray
        ' Length is updated so a later GetArtworkFromDB reads exactly the bytes written.
        Me.Length = myReturn.Length
        Return myReturn
    End Function

    Private Function Derange(ByVal pixels_s() As Byte, ByVal pixels_d() As Byte, ByVal width As Int32, ByVal height As Int32, ByVal stride As Int32) As Byte()
        If width = height Then Return pixels_s
        If width = 1 Then
            pixels_s = pixels_d
        Else
            Call Derange(pixels_s, pixels_d, CInt((width / 2)), CInt(height / 2), stride)
        End If
        Return pixels_s
    End Function
End Class
