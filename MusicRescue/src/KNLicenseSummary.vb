Imports KNControls

Public Class KNLicenseSummary

    Private _Profile As Profile

    ''' <summary>
    ''' Designer constructor: there is no profile and no subscription, so the designer's placeholder
    ''' text remains.
    ''' </summary>
    Sub New()
        InitializeComponent()
    End Sub

    Sub New(newProfile As Profile)
        ' This call is required by the designer.
        InitializeComponent()

        _Profile = newProfile

        ' The name must match the posted notification exactly, or updates never arrive.
        KNControls.KNNotificationCentre.DefaultNotificationCentre.AddObserverForNotificationName(AddressOf RegistrationChanged, "RegistrationController_LicensesDidChange")

        DisplayRegistrationStatus()
    End Sub

    ''' <summary>
    ''' Clean up our notifications when disposed
    ''' </summary>
    Private Sub KNLicenseSummary_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' This pairs with the subscription made in the profile constructor.
        KNNotificationCentre.DefaultNotificationCentre.RemoveObserver(Me)
    End Sub

    Private Sub RegistrationChanged(ByRef notification As KNNotification)
        DisplayRegistrationStatus()
    End Sub

    ''' <summary>
    ''' The header area displays the registration status, so that the user knows that the app is registered.
    ''' </summary>
    Private Sub DisplayRegistrationStatus()
        Dim ProductIsFree As Boolean = True

        ' Off the UI thread, this reruns on the control's thread; Invoke waits for it to finish.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf DisplayRegistrationStatus))
        Else

            Dim _profileHasLicenseCover As Boolean = RegistrationController.SharedInstance.ProfileHasLicenseCover(_Profile)

            If _profileHasLicenseCover = False Then
                ' No license - show a red rosette
                pbRosette.Image = New Bitmap(Me.GetType(), "RedRosetteLarge.png")
                lblLicenseStatus.Text = "Music Rescue is not free." & vbCrLf & "Please register!"
            Else
                ' ProductIsFree is always True, so this branch runs whenever the profile has
                ' license cover.
                If _profileHasLicenseCover = ProductIsFree Then
                    ' Licensed - show a green rosette
                    pbRosette.Image = New Bitmap(Me.GetType(), "GreenRosetteLarge.png")
                    ' A registered profile carries the player's own license; otherwise the cover
                    ' comes from this computer.
                    If RegistrationController.SharedInstance.ProfileIsRegistered(_Profile) Then
                        lblLicenseStatus.Text = "This iPod has a valid" & vbCrLf & "Music Rescue Anywhere license."
                    Else
                        lblLicenseStatus.Text = "This computer has a valid" & vbCrLf & "Music Rescue license."
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub KNLicenseSummary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
