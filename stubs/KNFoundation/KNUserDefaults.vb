' Stand-in (replacement) for KNFoundation.KNUserDefaults of the maker's foundation library: keyed values
' per domain, kept as an XML property list <domain>.plist under the user's application-data folder.
Imports System.Reflection

Public Class KNUserDefaults

	Private Shared ReadOnly _stores As New Dictionary(Of String, KNUserDefaults)(StringComparer.OrdinalIgnoreCase)

	''' <summary>
	''' Where the domain files are kept. Set it before the first store is read to use another folder.
	''' </summary>
	Public Shared Property DefaultsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "KNUserDefaults")

	Private ReadOnly _domain As String
	Private _values As Dictionary(Of String, Object)
	Private _defaults As New Dictionary(Of String, Object)
	Private _changed As Boolean

	Shared Sub New()
		' Changes nobody synchronised (the profiles domain is never synchronised by its caller) are written at exit.
		AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf WriteChangedStores
	End Sub

	''' <summary>
	''' A store of its own for domain, read from the domain's file at first use. The shared accessors
	''' give one store per domain instead.
	''' </summary>
	Public Sub New(ByVal domain As String)
		_domain = domain
	End Sub

	''' <summary>
	''' The application's store; its domain is the entry assembly's name.
	''' </summary>
	Public Shared Function StandardUserDefaults() As KNUserDefaults
		Dim _entry As Assembly = Assembly.GetEntryAssembly()
		Return UserDefaultsForDomain(If(_entry Is Nothing, "KNFoundation", _entry.GetName().Name))
	End Function

	Public Shared Function UserDefaultsForDomain(ByVal domain As String) As KNUserDefaults
		SyncLock _stores
			If Not _stores.ContainsKey(domain) Then _stores.Add(domain, New KNUserDefaults(domain))
			Return _stores(domain)
		End SyncLock
	End Function

	Public ReadOnly Property Domain As String
		Get
			Return _domain
		End Get
	End Property

	Private ReadOnly Property FilePath As String
		Get
			Return Path.Combine(DefaultsFolder, _domain & ".plist")
		End Get
	End Property

	''' <summary>
	''' Fallback values for keys the store does not hold. They are never written to the file.
	''' </summary>
	Public Property Defaults As Dictionary(Of String, Object)
		Get
			Return _defaults
		End Get
		Set(ByVal value As Dictionary(Of String, Object))
			_defaults = If(value, New Dictionary(Of String, Object))
		End Set
	End Property

	' A file that cannot be read as a dictionary property list leaves the store empty; the next write replaces it.
	Private Function Values() As Dictionary(Of String, Object)
		If _values Is Nothing Then
			_values = New Dictionary(Of String, Object)
			If File.Exists(FilePath) Then
				Try
					Dim _read As Dictionary(Of String, Object) = TryCast(KNPropertyListSerialization.PropertyListWithData(File.ReadAllBytes(FilePath)), Dictionary(Of String, Object))
					If _read IsNot Nothing Then _values = _read
				Catch ex As Exception
				End Try
			End If
		End If
		Return _values
	End Function

	''' <summary>
	''' The stored value, else the default, else Nothing.
	''' </summary>
	Public Function ValueForKey(ByVal key As String) As Object
		SyncLock Me
			If Values().ContainsKey(key) Then Return _values(key)
			If _defaults.ContainsKey(key) Then Return _defaults(key)
			Return Nothing
		End SyncLock
	End Function

	''' <summary>
	''' Keeps the value as it will read back from the file (arrays become ArrayList, enums Integer).
	''' Nothing removes the key. A value a property list cannot hold throws.
	''' </summary>
	Public Sub SetValueForKey(ByVal value As Object, ByVal key As String)
		Dim _copy As Object = Nothing
		If value IsNot Nothing Then _copy = KNPropertyListSerialization.PropertyListWithData(KNPropertyListSerialization.DataWithPropertyList(value))
		SyncLock Me
			If _copy Is Nothing Then
				Values().Remove(key)
			Else
				Values()(key) = _copy
			End If
			_changed = True
		End SyncLock
	End Sub

	Public Function IntegerForKey(ByVal key As String) As Integer
		Dim _value As Object = ValueForKey(key)
		If _value Is Nothing Then Return 0
		Return CInt(_value)
	End Function

	Public Function BoolForKey(ByVal key As String) As Boolean
		Dim _value As Object = ValueForKey(key)
		If _value Is Nothing Then Return False
		Return CBool(_value)
	End Function

	''' <summary>
	''' Writes the stored values to the domain's file.
	''' </summary>
	Public Sub Synchronise()
		SyncLock Me
			Dim _data As Byte() = KNPropertyListSerialization.DataWithPropertyList(Values())
			Directory.CreateDirectory(DefaultsFolder)
			File.WriteAllBytes(FilePath, _data)
			_changed = False
		End SyncLock
	End Sub

	''' <summary>
	''' Removes every stored value and the domain's file. Defaults stay.
	''' </summary>
	Public Sub Clear()
		SyncLock Me
			_values = New Dictionary(Of String, Object)
			If File.Exists(FilePath) Then File.Delete(FilePath)
			_changed = False
		End SyncLock
	End Sub

	Private Shared Sub WriteChangedStores(ByVal sender As Object, ByVal e As EventArgs)
		SyncLock _stores
			For Each _store As KNUserDefaults In _stores.Values
				Try
					If _store._changed Then _store.Synchronise()
				Catch ex As Exception
				End Try
			Next
		End SyncLock
	End Sub

End Class
