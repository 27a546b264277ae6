' Part of the Interop.QTOControlLib.dll stand-in (QuickTime): reads the length and picture size of a movie or
' sound file from its headers: MPEG-4/QuickTime (mvhd, tkhd), MP3 (Xing/Info frame count, else the bit rate of
' its constant-rate frames), WAVE and AIFF.
Imports System.Text

''' <summary>
''' Reads only file headers and picks a format from the first 12 bytes: a known atom type at bytes
''' 4–7 sends it to ReadAtoms, which recurses into moov and trak, takes the time scale and duration
''' from mvhd and the largest tkhd picture size. RIFF/WAVE and FORM/AIFF go to ReadChunks, and
''' anything else is scanned as MP3. The MP3 scan looks at the first 64 KB after any ID3v2 tag for a
''' valid Layer III header, then uses a Xing/Info frame count, or else that frame's bit rate over
''' the rest of the file. Read returns Nothing unless both TimeScale and Duration come out above
''' zero.
''' </summary>
Friend Class MovieFileInfo
	Friend Duration As Long
	Friend TimeScale As Integer
	Friend Width As Integer
	Friend Height As Integer

	Private Shared ReadOnly _mp3Bitrates1 As Integer() = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
	Private Shared ReadOnly _mp3Bitrates2 As Integer() = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}
	Private Shared ReadOnly _mp3Rates As Integer() = {44100, 48000, 32000}

	''' <summary>Nothing when the file is none of the formats read here.</summary>
	Friend Shared Function Read(ByVal filePath As String) As MovieFileInfo
		Using _stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
			Dim _reader As New BinaryReader(_stream)
			Dim _head As Byte() = _reader.ReadBytes(12)
			If _head.Length < 12 Then Return Nothing
			Dim _info As New MovieFileInfo
			Dim _id As String = Encoding.ASCII.GetString(_head, 0, 4)
			Dim _kind As String = Encoding.ASCII.GetString(_head, 8, 4)
			Select Case True
				Case Array.IndexOf({"ftyp", "moov", "mdat", "wide", "free", "skip"}, Encoding.ASCII.GetString(_head, 4, 4)) >= 0
					_info.ReadAtoms(_reader, 0, _stream.Length)
				Case _id = "RIFF" AndAlso _kind = "WAVE"
					_info.ReadChunks(_reader, False)
				Case _id = "FORM" AndAlso (_kind = "AIFF" OrElse _kind = "AIFC")
					_info.ReadChunks(_reader, True)
				Case Else
					_info.ReadMP3(_reader, _head)
			End Select
			If _info.TimeScale <= 0 OrElse _info.Duration <= 0 Then Return Nothing
			Return _info
		End Using
	End Function

	Private Shared Function BigEndian(ByVal reader As BinaryReader, ByVal count As Integer) As Long
		Dim _value As Long = 0
		For Each _byte As Byte In reader.ReadBytes(count)
			_value = (_value << 8) Or _byte
		Next
		Return _value
	End Function

	Private Sub ReadAtoms(ByVal reader As BinaryReader, ByVal start As Long, ByVal finish As Long)
		Dim _position As Long = start
		While _position + 8 <= finish
			reader.BaseStream.Position = _position
			Dim _size As Long = BigEndian(reader, 4)
			Dim _type As String = Encoding.ASCII.GetString(reader.ReadBytes(4))
			Dim _headerLength As Integer = 8
			If _size = 1 Then
				_size = BigEndian(reader, 8)
				_headerLength = 16
			ElseIf _size = 0 Then
				_size = finish - _position
			End If
			If _size < _headerLength Then Return
			Select Case _type
				Case "moov", "trak"
					ReadAtoms(reader, _position + _headerLength, _position + _size)
				Case "mvhd"
					Dim _version As Integer = reader.ReadByte()
					reader.ReadBytes(If(_version = 1, 19, 11))
					TimeScale = CInt(BigEndian(reader, 4))
					Duration = BigEndian(reader, If(_version = 1, 8, 4))
				Case "tkhd"
					Dim _version As Integer = reader.ReadByte()
					reader.ReadBytes(3 + If(_version = 1, 32, 20) + 52)
					Dim _width As Integer = CInt(BigEndian(reader, 4) >> 16)
					Dim _height As Integer = CInt(BigEndian(reader, 4) >> 16)
					If _width * _height > Width * Height Then
						Width = _width
						Height = _height
					End If
			End Select
			_position += _size
		End While
	End Sub

	''' <summary>WAVE (little-endian) or AIFF (big-endian) chunks after the 12-byte header.</summary>
	Private Sub ReadChunks(ByVal reader As BinaryReader, ByVal aiff As Boolean)
		Dim _stream As Stream = reader.BaseStream
		Dim _blockAlign As Integer = 0
		Dim _dataSize As Long = 0
		While _stream.Position + 8 <= _stream.Length
			Dim _id As String = Encoding.ASCII.GetString(reader.ReadBytes(4))
			Dim _size As Long = If(aiff, BigEndian(reader, 4), reader.ReadUInt32())
			Dim _next As Long = _stream.Position + _size + (_size And 1)
			If _id = "COMM" AndAlso aiff Then
				reader.ReadBytes(2)
				Duration = BigEndian(reader, 4)
				reader.ReadBytes(2)
				' The sample rate is an 80-bit extended number: sign and exponent, then a 64-bit mantissa.
				Dim _exponent As Integer = CInt(BigEndian(reader, 2) And &H7FFF) - 16383 - 63
				Dim _mantissa As Double = BigEndian(reader, 4) * 4294967296.0 + BigEndian(reader, 4)
				TimeScale = CInt(_mantissa * Math.Pow(2, _exponent))
			ElseIf _id = "fmt " AndAlso Not aiff Then
				reader.ReadBytes(4)
				TimeScale = reader.ReadInt32()
				reader.ReadBytes(4)
				_blockAlign = reader.ReadInt16()
			ElseIf _id = "data" AndAlso Not aiff Then
				_dataSize = Math.Min(_size, _stream.Length - _stream.Position)
			End If
			_stream.Position = _next
		End While
		If Not aiff AndAlso _blockAlign > 0 Then Duration = _dataSize \ _blockAlign
	End Sub

	''' <summary>MPEG audio layer III, after any ID3v2 tag; the time scale is the sample rate.</summary>
	Private Sub ReadMP3(ByVal reader As BinaryReader, ByVal head As Byte())
		Dim _stream As Stream = reader.BaseStream
		Dim _start As Long = 0
		If Encoding.ASCII.GetString(head, 0, 3) = "ID3" Then
			_start = 10 + ((head(6) And &H7F) << 21 Or (head(7) And &H7F) << 14 Or (head(8) And &H7F) << 7 Or (head(9) And &H7F))
			If (head(5) And &H10) <> 0 Then _start += 10
		End If
		_stream.Position = _start
		Dim _window As Byte() = reader.ReadBytes(65536)
		For _i As Integer = 0 To _window.Length - 4
			Dim _version As Integer = (_window(_i + 1) >> 3) And 3
			Dim _bitrateIndex As Integer = _window(_i + 2) >> 4
			Dim _rateIndex As Integer = (_window(_i + 2) >> 2) And 3
			If _window(_i) <> &HFF OrElse (_window(_i + 1) And &HE0) <> &HE0 OrElse ((_window(_i + 1) >> 1) And 3) <> 1 OrElse _version = 1 _
				OrElse _bitrateIndex = 0 OrElse _bitrateIndex = 15 OrElse _rateIndex = 3 Then Continue For
			Dim _mpeg1 As Boolean = _version = 3
			Dim _mono As Boolean = (_window(_i + 3) >> 6) = 3
			Dim _samplesPerFrame As Integer = If(_mpeg1, 1152, 576)
			TimeScale = _mp3Rates(_rateIndex) \ If(_mpeg1, 1, If(_version = 2, 2, 4))
			' A Xing or Info frame after the side information gives the number of frames.
			_stream.Position = _start + _i + 4 + If(_mpeg1, If(_mono, 17, 32), If(_mono, 9, 17))
			Dim _tag As String = Encoding.ASCII.GetString(reader.ReadBytes(4))
			If (_tag = "Xing" OrElse _tag = "Info") AndAlso (BigEndian(reader, 4) And 1) <> 0 Then
				Duration = BigEndian(reader, 4) * _samplesPerFrame
			Else
				Dim _audioBytes As Long = _stream.Length - (_start + _i)
				_stream.Position = Math.Max(0, _stream.Length - 128)
				If Encoding.ASCII.GetString(reader.ReadBytes(3)) = "TAG" Then _audioBytes -= 128
				Dim _bitrate As Long = 1000L * If(_mpeg1, _mp3Bitrates1, _mp3Bitrates2)(_bitrateIndex)
				Duration = _audioBytes * 8 * TimeScale \ _bitrate
			End If
			Return
		Next
	End Sub

End Class
