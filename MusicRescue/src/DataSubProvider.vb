''' <summary>
''' Holds a named group of DataProvider objects in an array that starts empty. Add grows the array
''' by one with ReDim Preserve and stores the new provider last. Count returns the upper bound plus
''' one, so an empty group reports 0.
''' </summary>
Public Class DataSubProvider

	Dim _groupName As String
	Dim _providers() As DataProvider = {}

	Public Sub New(ByVal groupName As String)
		_groupName = groupName
	End Sub

	Public Sub Add(ByVal _subProvider As DataProvider)
		ReDim Preserve _providers(UBound(Providers) + 1)
		_providers(UBound(Providers)) = _subProvider
	End Sub

	Public Function Count() As Integer
		Return UBound(Providers) + 1
	End Function

	Public ReadOnly Property Name() As String
		Get
			Return _groupName
		End Get
	End Property

	Public Property Providers() As DataProvider()
		Get
			Return _providers
		End Get
		Set(ByVal Value As DataProvider())
			_providers = Value
		End Set
	End Property

End Class
