' A modal registration prompt used during copying that offers three ways to license: typing a name
' and key, buying through a store page in the browser, or opening the in-app store. The window
' registers for a license-change notification when it is constructed and closes itself whenever
' that fires, so any successful path dismisses it.
Imports KNControls
Imports FsprgEmbeddedStore

Public Class CopyingRegisterWindow
    Private _name As String
    Private _key As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        KNNotificationCentre.DefaultNotificationCentre().addObserverForNotificationName(AddressOf RegistrationDidChange, "RegistrationController_LicensesDidChange")


        lblInstructions.Text = "If you use Music Rescue regularly, please purchase it. You can get a license key instantly from our in-app store." & vbNewLine & vbNewLine & "This warning will appear every 50 tracks during a copy operation. If you purchase in-app or enter a valid license key, this warning will not appear again."
    End Sub

    ''' <summary>
    ''' The fields are cleared so a reused window never shows earlier input, but only when called
    ''' through this type.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        txtName.Text = ""
        txtKey.Text = ""
        Return MyBase.ShowDialog()
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _name = txtName.Text
        _key = txtKey.Text

        ' On failure an error is shown and the window stays open; on success, closing is left to
        ' the notification handler.
        If (Not RegistrationController.SharedInstance.AttemptRegistration(_key, _name, False)) Then
            Dim TaskDialog = New MusicRescue.TaskDialog
            TaskDialog.ShowDialog("The license key entered is not valid.", "Check that you're entering your details exactly as received in your order confirmation. Please visit our support site at http://support.vendor.example/ for assistance.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        End If
    End Sub

    Private Sub RegistrationDidChange(ByRef notification As KNNotification)
        ' If it's changed licenses, we're clearly successful.
        Me.Close()
    End Sub

    Private Sub CopyingRegisterWindow_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unsubscribing here stops notifications from reaching a disposed form.
        KNNotificationCentre.DefaultNotificationCentre().RemoveObserver(Me)
    End Sub

    Private Sub btnBuyLicense_Click(sender As System.Object, e As System.EventArgs) Handles btnBuyLicense.Click
        ' Any failure building the URL or launching the browser is silently ignored.
        Try
            Dim params As New StoreParameters()
            params.OrderProcessType = OrderProcessType.Instant
            params.StoreId = "YOUR_STORE_ID"
            params.Mode = Mode.Active

            params.ProductId = "YOUR_PRODUCT_ID"
            Process.Start(params.ToURL.ToString())
        Catch ex As Exception
        End Try
    End Sub


    Private Sub BuyInAppButton_Click(sender As Object, e As EventArgs) Handles BuyInAppButton.Click
        ' If a purchase here changes licenses, the notification closes this window as well.
        Dim swin As StoreWindow = New StoreWindow(Nothing)
        swin.ShowDialog()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
End Class
