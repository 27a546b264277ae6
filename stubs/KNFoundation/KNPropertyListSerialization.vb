' Stand-in (replacement) for KNFoundation.KNPropertyListSerialization of the maker's foundation library:
' reads and writes Apple XML property lists.
Imports System.Globalization
Imports System.Text
Imports System.Xml

Public Class KNPropertyListSerialization

	''' <summary>
	''' dict gives Dictionary(Of String, Object), array ArrayList, integer Integer (Long when too big),
	''' real Double, true/false Boolean, date a local Date, data Byte(), string String. The DOCTYPE is not
	''' fetched.
	''' </summary>
	Public Shared Function PropertyListWithData(ByVal data As Byte()) As Object
		Dim _settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing, .IgnoreComments = True, .IgnoreProcessingInstructions = True}
		Using _reader As XmlReader = XmlReader.Create(New MemoryStream(data), _settings)
			If _reader.MoveToContent() <> XmlNodeType.Element OrElse _reader.Name <> "plist" Then Throw New FormatException("The data is not an XML property list.")
			If _reader.IsEmptyElement Then Return Nothing
			_reader.Read()
			If _reader.MoveToContent() <> XmlNodeType.Element Then Return Nothing
			Return ReadValue(_reader)
		End Using
	End Function

	''' <summary>
	''' Writes an XML property list. Nothing values inside dictionaries and arrays are left out.
	''' </summary>
	Public Shared Function DataWithPropertyList(ByVal plist As Object) As Byte()
		Dim _stream As New MemoryStream
		Dim _settings As New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = True, .IndentChars = vbTab, .NewLineChars = vbLf, .NewLineHandling = NewLineHandling.Entitize}
		Using _writer As XmlWriter = XmlWriter.Create(_stream, _settings)
			_writer.WriteStartDocument()
			_writer.WriteDocType("plist", "-//Apple//DTD PLIST 1.0//EN", "http://www.apple.com/DTDs/PropertyList-1.0.dtd", Nothing)
			_writer.WriteStartElement("plist")
			_writer.WriteAttributeString("version", "1.0")
			WriteValue(_writer, plist)
			_writer.WriteEndElement()
		End Using
		Return _stream.ToArray()
	End Function

	' The reader stands on the value's start tag and is left after its end tag.
	Private Shared Function ReadValue(ByVal reader As XmlReader) As Object
		Dim _name As String = reader.Name
		Select Case _name
			Case "dict", "array"
				Dim _dict As New Dictionary(Of String, Object)
				Dim _list As New ArrayList
				If reader.IsEmptyElement Then
					reader.Read()
				Else
					reader.Read()
					Do While reader.MoveToContent() = XmlNodeType.Element
						If _name = "array" Then
							_list.Add(ReadValue(reader))
						ElseIf reader.Name = "key" Then
							Dim _key As String = reader.ReadElementContentAsString()
							If reader.MoveToContent() <> XmlNodeType.Element Then Throw New FormatException("The key " & _key & " has no value.")
							_dict(_key) = ReadValue(reader)
						Else
							Throw New FormatException("<" & reader.Name & "> found where a <key> was expected.")
						End If
					Loop
					reader.ReadEndElement()
				End If
				If _name = "dict" Then Return _dict
				Return _list
			Case "true", "false"
				reader.Skip()
				Return _name = "true"
		End Select
		Dim _text As String = reader.ReadElementContentAsString()
		Select Case _name
			Case "string"
				Return _text
			Case "integer"
				Dim _long As Long = Long.Parse(_text.Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture)
				If _long >= Integer.MinValue AndAlso _long <= Integer.MaxValue Then Return CInt(_long)
				Return _long
			Case "real"
				Return Double.Parse(_text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture)
			Case "date"
				Dim _date As Date = Date.Parse(_text.Trim(), CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal)
				If _date = Date.MinValue OrElse _date = Date.MaxValue Then Return _date
				Return _date.ToLocalTime()
			Case "data"
				Return Convert.FromBase64String(_text)
		End Select
		Throw New FormatException("<" & _name & "> is not a property list element.")
	End Function

	Private Shared Sub WriteValue(ByVal writer As XmlWriter, ByVal value As Object)
		Select Case Type.GetTypeCode(value.GetType())
			Case TypeCode.String, TypeCode.Char
				writer.WriteElementString("string", value.ToString())
			Case TypeCode.Boolean
				writer.WriteElementString(If(CBool(value), "true", "false"), Nothing)
			Case TypeCode.DateTime
				Dim _date As Date = CDate(value)
				If _date <> Date.MinValue AndAlso _date <> Date.MaxValue Then _date = _date.ToUniversalTime()
				writer.WriteElementString("date", _date.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture))
			Case TypeCode.SByte, TypeCode.Byte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64
				writer.WriteElementString("integer", Convert.ToDecimal(value).ToString(CultureInfo.InvariantCulture))
			Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal
				writer.WriteElementString("real", Convert.ToDouble(value).ToString("R", CultureInfo.InvariantCulture))
			Case Else
				If TypeOf value Is Byte() Then
					writer.WriteStartElement("data")
					writer.WriteBase64(DirectCast(value, Byte()), 0, DirectCast(value, Byte()).Length)
					writer.WriteEndElement()
				ElseIf TypeOf value Is IDictionary Then
					writer.WriteStartElement("dict")
					For Each _entry As DictionaryEntry In DirectCast(value, IDictionary)
						If _entry.Value Is Nothing Then Continue For
						writer.WriteElementString("key", _entry.Key.ToString())
						WriteValue(writer, _entry.Value)
					Next
					writer.WriteEndElement()
				ElseIf TypeOf value Is IEnumerable Then
					writer.WriteStartElement("array")
					For Each _item As Object In DirectCast(value, IEnumerable)
						If _item IsNot Nothing Then WriteValue(writer, _item)
					Next
					writer.WriteEndElement()
				Else
					Throw New ArgumentException("A " & value.GetType().FullName & " cannot be written to a property list.")
				End If
		End Select
	End Sub

End Class
