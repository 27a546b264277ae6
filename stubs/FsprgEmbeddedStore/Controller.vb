' Stand-in for the embedded-store library's Controller (FsprgEmbeddedStore.dll): it loads the store page in the
' window's WPF browser and says when it has loaded. It never reports an order: DidReceiveOrder is never raised.
Imports System.Windows.Controls
Imports System.Windows.Navigation

Public Class DidReceiveOrderEventArgs
	Inherits EventArgs

	Private ReadOnly _order As Model.Order

	Public Sub New(ByVal order As Model.Order)
		_order = order
	End Sub

	Public ReadOnly Property Order As Model.Order
		Get
			Return _order
		End Get
	End Property
End Class

Public Class Controller

	Private WithEvents _webView As WebBrowser
	Private _loadingStore As Boolean

	Public Event DidLoadStore As EventHandler
	Public Event DidReceiveOrder As EventHandler(Of DidReceiveOrderEventArgs)

	''' <summary>The browser the store is shown in.</summary>
	Public Property WebView As WebBrowser
		Get
			Return _webView
		End Get
		Set(ByVal value As WebBrowser)
			_webView = value
		End Set
	End Property

	''' <summary>Opens the store page for the parameters; DidLoadStore follows when the browser has loaded it.</summary>
	Public Sub LoadWithParameters(ByVal parameters As StoreParameters)
		_loadingStore = True
		_webView.Navigate(parameters.ToURL())
	End Sub

	Private Sub WebViewLoadCompleted(ByVal sender As Object, ByVal e As NavigationEventArgs) Handles _webView.LoadCompleted
		If Not _loadingStore Then Return
		_loadingStore = False
		RaiseEvent DidLoadStore(Me, EventArgs.Empty)
	End Sub

End Class
