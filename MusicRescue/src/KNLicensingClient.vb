Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Validates license serial numbers and override keys. A serial must have four dash-separated
''' parts, and each checked part is four hex characters drawn from a SHA-1 hash of the product key
''' joined to other data.
''' </summary>
Public Class KNLicensingClient
	
	Private Shared _sharedInstance As KNLicensingClient
	
	''' <summary>
	''' Creates the single instance on first call and returns that same object on every later call.
	''' </summary>
	Public Shared Function sharedInstance() As KNLicensingClient
		If _sharedInstance Is Nothing Then
			_sharedInstance = New KNLicensingClient()
		End If
		Return _sharedInstance
	End Function
	
	Public Function serialNumberIsValid(serialNumber As String, name As String, extraData As String, productKey As String) As Boolean
		' RemoveEmptyEntries makes doubled dashes harmless, so "AB--CD-EF-12" still yields the
		' four parts AB, CD, EF and 12.
		Dim _serialNumberParts As String() = serialNumber.Split(New String() { "-"}, StringSplitOptions.RemoveEmptyEntries)
		If _serialNumberParts.Length <> 4 Then
			Return False
		End If
		
		Dim _firstHash As String = _serialNumberParts(0)
		Dim _secondHash As String = _serialNumberParts(1)
		Dim _extraInfoHash As String = _serialNumberParts(2)
		Dim _overallHash As String = _serialNumberParts(3)
		
		' The first part depends only on the product key: the data is the product key itself, so
		' the hash input is productKey & productKey.
		If Not shortenedHashIsValidForData(_firstHash, productKey, productKey) Then
			Return False
		End If
        ' Nothing is normalised to an empty string, so a serial made without extra data checks
        ' against name alone.
        If (extraData Is Nothing) Then
            extraData = ""
		End If
		If Not shortenedHashIsValidForData(_secondHash, name & extraData, productKey) Then
			Return False
		End If
		' The third part is never checked on its own. It only feeds the overall hash, so changing
		' it breaks the fourth part instead.
		If Not shortenedHashIsValidForData(_overallHash, _firstHash & _secondHash & _extraInfoHash, productKey) Then
			Return False
		End If
		Return True
	End Function
	
	''' <summary>
	''' Accepts only the full 40-character uppercase SHA-1 hex of licenseKey plus the salt, encoded
	''' as UTF-16LE. StrComp uses binary comparison here, so a lowercase hex string is rejected.
	''' </summary>
	Public Function overrideKeyIsValid(overrideKey As String, licenseKey As String) As Boolean
		Dim _overrideHash As String = licenseKey & "<OVERRIDE_KEY_SALT>"

		Dim _validHash As String = hashStringForBytes(System.Text.Encoding.Unicode.GetBytes(_overrideHash))
		
		If StrComp(_validHash, overrideKey) = 0 Then
			Return True
		End If
		
		Return False
	End Function
	
	''' <summary>
	''' Takes the bytes at indexes 7 and 14 (i = 1 and 2) as two-digit hex. For example, 0x3A and
	''' 0x05 give "3A05". The input needs at least 15 bytes, and SHA-1 gives 20.
	''' </summary>
	Private Function shortHashStringForBytes(bytes As Byte()) As String
		Dim builder As New StringBuilder()
		
		For i As Integer = 1 To 2
			builder.AppendFormat("{0:X2}", bytes(i * 7))
		Next i
		
		Return builder.ToString()
	End Function
	
	Private Function hashStringForBytes(bytes As Byte()) As String
        Dim computedHash As SHA1Managed = New SHA1Managed()
		Return BytesToReadableHash(computedHash.ComputeHash(bytes))
	End Function
	
	''' <summary>
	''' Hashes productKey &amp; data as UTF-16LE and compares the short hash in text mode, so "3a05"
	''' in a serial matches the computed "3A05".
	''' </summary>
	Private Function shortenedHashIsValidForData(hash As String, data As String, productKey As String) As Boolean
		Dim _checkHash As String = productKey & data
		
        Dim computedHash As SHA1Managed = New SHA1Managed()
        Dim computedHashBytes As Byte() = computedHash.ComputeHash(System.Text.Encoding.Unicode.GetBytes(_checkHash))

		Dim _shortHash As String = shortHashStringForBytes(computedHashBytes)
		
		If StrComp(_shortHash, hash, CompareMethod.Text) = 0 Then
			Return True
		End If
		
		Return False
	End Function
	
	''' <summary>
	''' Writes each byte as two uppercase hex digits, so a 20-byte SHA-1 digest becomes 40
	''' characters.
	''' </summary>
	Private Function BytesToReadableHash(hash() As Byte) As String
		Dim builder As New StringBuilder()
		For Each b As Byte In hash
			builder.AppendFormat("{0:X2}", b)
		Next b
		Return builder.ToString()
	End Function
		
End Class
