' Stand-in for the embedded-store library's order model (FsprgEmbeddedStore.Model in FsprgEmbeddedStore.dll): an
' order's items and each item's licence. The stand-in's Controller never makes one.

Namespace Model

	Public Class Order
		Private ReadOnly _orderItems As List(Of OrderItem)

		Public Sub New(ByVal orderItems As IEnumerable(Of OrderItem))
			_orderItems = New List(Of OrderItem)(orderItems)
		End Sub

		Public ReadOnly Property OrderItems As List(Of OrderItem)
			Get
				Return _orderItems
			End Get
		End Property
	End Class

	Public Class OrderItem
		Private ReadOnly _license As License

		Public Sub New(ByVal license As License)
			_license = license
		End Sub

		Public ReadOnly Property License As License
			Get
				Return _license
			End Get
		End Property
	End Class

	Public Class License
		Private ReadOnly _licenseName As String
		Private ReadOnly _firstLicenseCode As String

		Public Sub New(ByVal licenseName As String, ByVal firstLicenseCode As String)
			_licenseName = licenseName
			_firstLicenseCode = firstLicenseCode
		End Sub

		Public ReadOnly Property LicenseName As String
			Get
				Return _licenseName
			End Get
		End Property

		Public ReadOnly Property FirstLicenseCode As String
			Get
				Return _firstLicenseCode
			End Get
		End Property
	End Class

End Namespace
