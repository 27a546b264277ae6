' Stand-in for the embedded-store library's StoreParameters and its enums (FsprgEmbeddedStore.dll): the store,
' product and options that make up the store page's address.
Imports System.Text

Public Enum OrderProcessType
	Instant
End Enum

Public Enum Mode
	Active
End Enum

Public Class StoreParameters

	Public Property OrderProcessType As OrderProcessType
	Public Property Mode As Mode
	Public Property StoreId As String
	Public Property ProductId As String
	Public Property Source As String
	Public Property Language As String
	Public Property Referrer As String

	''' <summary>
	''' https://sites.fastspring.com/{store}/{process}/{product}?mode=...&amp;source=...&amp;language=...&amp;referrer=...
	''' (options that are not set are left out).
	''' </summary>
	Public Function ToURL() As Uri
		Dim _url As New StringBuilder("https://sites.fastspring.com/")
		_url.Append(Uri.EscapeDataString(If(StoreId, ""))).Append("/").Append(OrderProcessType.ToString().ToLowerInvariant())
		_url.Append("/").Append(Uri.EscapeDataString(If(ProductId, ""))).Append("?mode=").Append(Mode.ToString().ToLowerInvariant())
		For Each _option As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)("source", Source),
			New KeyValuePair(Of String, String)("language", Language), New KeyValuePair(Of String, String)("referrer", Referrer)}
			If Not String.IsNullOrEmpty(_option.Value) Then _url.Append("&").Append(_option.Key).Append("=").Append(Uri.EscapeDataString(_option.Value))
		Next
		Return New Uri(_url.ToString())
	End Function

End Class
