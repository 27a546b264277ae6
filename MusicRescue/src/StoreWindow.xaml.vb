' Shows an embedded web store in a window. The constructor builds store parameters and hands them
' to a Controller bound to the StoreView browser, and the controller's events then drive the
' window. Navigation handlers close the window on a custom close link and resize it for PayPal
' pages. The load event swaps the loading indicator for the browser, and the order event tries to
' register licenses before closing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Navigation
Imports System.Windows.Media.Imaging

Imports ClarusSalesSupport
Imports FsprgEmbeddedStore
Imports FsprgEmbeddedStore.Model

Partial Public Class StoreWindow
    ''' <summary>
    ''' WithEvents lets the Handles clauses on StoreDidLoad and OrderDidComplete receive this
    ''' controller's events, so it is assigned before LoadWithParameters runs.
    ''' </summary>
    Private WithEvents storeController As Controller

    Private Const kPayPalWidth As Integer = 800
    Private Const kStoreWidth As Integer = 550

    Sub New(ByVal iPodSerialNumber As String)
        Me.InitializeComponent()

        Dim iconMemoryStream As New IO.MemoryStream()
        My.Resources.Music_Rescue_4.Save(iconMemoryStream)
        ' Save leaves the stream position at its end, so it is rewound before BitmapFrame reads
        ' it.
        iconMemoryStream.Seek(0, IO.SeekOrigin.Begin)
        Me.Icon = BitmapFrame.Create(iconMemoryStream)

        Me.storeController = New Controller()
        Me.storeController.WebView = Me.StoreView
        Me.DataContext = Me.storeController
        Me.LoadingIndicator.DataContext = Me.storeController

        Dim storeParameters As New StoreParameters()
        storeParameters.OrderProcessType = OrderProcessType.Instant
        storeParameters.Source = "musicrescuewindowsembeddedstore"
        storeParameters.StoreId = "obsavex"
        storeParameters.Mode = Mode.Active
        storeParameters.Language = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName

        ' A Nothing serial selects the base product; any other value, even an empty string,
        ' selects the other product and is sent as the referrer.
        If iPodSerialNumber Is Nothing Then
            storeParameters.ProductId = "musicrescue"
        Else
            storeParameters.ProductId = "musicrescueanywhere"
            storeParameters.Referrer = iPodSerialNumber
        End If

        Me.storeController.LoadWithParameters(storeParameters)
    End Sub

    Protected Overrides Sub OnInitialized(ByVal e As EventArgs)
        MyBase.OnInitialized(e)
    End Sub

    Private Sub StoreNavigates(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigatingCancelEventArgs) Handles StoreView.Navigating
        If (Not e.Uri Is Nothing) AndAlso (e.Uri.OriginalString.Contains("clarusstore://close")) Then
            ' Cancelling keeps the browser from trying to open the custom scheme as the window
            ' closes.
            e.Cancel = True
            Me.Close()
        End If
    End Sub

    Private Sub PageLoaded(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles StoreView.LoadCompleted
        If e.Uri Is Nothing Then Return

        Dim LeftValue As Double = Me.Left + (Me.Width / 2)
        Dim theLeft As Double = Me.Left
        Dim theWidth As Double = Me.Width

        If e.Uri.OriginalString.Contains("paypal") Then
            Me.LayoutRoot.Width = kPayPalWidth
        Else
            Me.LayoutRoot.Width = kStoreWidth
        End If

        ' Keeps the new layout centred on the old window width; for example, a width of 800 and a
        ' layout of 550 move Left by (800 - 556) / 2 = 122.
        Me.Left += (theWidth - (Me.LayoutRoot.Width + 6)) / 2


        If Me.StoreView.Document Is Nothing Then Exit Sub
        ' Any script error is ignored, so a page without DisableContextMenu still finishes loading
        ' normally.
        Try
            Me.StoreView.InvokeScript("DisableContextMenu")
        Catch ex As Exception
        End Try
    End Sub

    Private Function ContextMenuShouldShow() As Boolean
        Return False
    End Function

    Private Sub StoreDidLoad(sender As Object, e As EventArgs) Handles storeController.DidLoadStore
        Me.StoreView.Visibility = Windows.Visibility.Visible
        Me.LoadingIndicator.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub OrderDidComplete(sender As Object, e As DidReceiveOrderEventArgs) Handles storeController.DidReceiveOrder
        ' Registration stops at the first license that succeeds, and the window closes whether or
        ' not any did.
        For Each anItem In e.Order.OrderItems
            Dim didRegister As Boolean = RegistrationController.SharedInstance.AttemptRegistration(anItem.License.FirstLicenseCode, anItem.License.LicenseName, False)

            If didRegister Then Exit For
        Next anItem
        Me.Close()
    End Sub

End Class
