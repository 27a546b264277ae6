''' <summary>
''' Checks and records licence keys through KNLicensingClient, using a single shared instance
''' created on first use. A computer licence is valid when the stored name and key pass for either
''' of two product identifiers. A device licence is tied to a profile's serial number, with the
''' profile's local key as a fallback. AttemptRegistration tries a computer licence first, then each
''' profile, stores the matching key and posts a licences-changed notification.
''' </summary>
Public Class RegistrationController
    Public Const kMusicRescue	 As String = "com.obsavex.MusicRescue4"
    Public Const kMusicRescue5	  As String = "com.obsavex.MusicRescue5"
    Public Const kMusicRescueAnywhere	 As String = "com.obsavex.MusicRescue4Anywhere"

    Private Shared _sharedInstance As RegistrationController
    Private _isComputerLicense As Boolean = False
    Private _profile As Profile = Nothing
    Private _name As String = ""
    Private _serialKey As String = ""

    ''' <summary>
    ''' Creates the instance on the first call and returns that same object afterwards.
    ''' </summary>
    Public Shared Function SharedInstance() As RegistrationController
        If _sharedInstance Is Nothing Then
            _sharedInstance = New RegistrationController
        End If

        Return _sharedInstance
    End Function

    Public Function ProfileHasLicenseCover(ByVal _profile As Profile) As Boolean
        ' Or evaluates both sides, so the profile check runs even when the computer is licensed.
        Return (IsLocallyRegistered() Or ProfileIsRegistered(_profile))
    End Function

    Public Function IsLocallyRegistered() As Boolean
        Dim _name As String = Preferences.SharedInstance().GetString("ComputerRegistrationName")
        Dim _key As String = Preferences.SharedInstance().GetString("ComputerRegistrationKey")
        Return (KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, Nothing, kMusicRescue) OrElse KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, Nothing, kMusicRescue5))
    End Function

    Public Function ProfileIsRegistered(ByVal _profile As Profile) As Boolean
        Dim _name As String = _profile.RegistrationName
        Dim _key As String = _profile.RegistrationKey
        Dim _serial As String = CStr(_profile.SerialNumber)

        ' The device licence is checked against the profile's own serial number. If it fails, the
        ' profile's local key is tried against each computer product identifier in turn.
        Dim _result As Boolean = KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, _serial, kMusicRescueAnywhere)

        If Not _result Then
            _result = KNLicensingClient.sharedInstance().serialNumberIsValid(_profile.LocalRegistrationKey, _profile.LocalRegistrationName, Nothing, kMusicRescue)
        End If

        If Not _result Then
            _result = KNLicensingClient.sharedInstance().serialNumberIsValid(_profile.LocalRegistrationKey, _profile.LocalRegistrationName, Nothing, kMusicRescue5)
        End If

        Return _result
    End Function

    Public Function AttemptRegistration(ByVal _key As String, ByVal _name As String, Optional ByVal _shouldUseOverride As Boolean = False) As Boolean
        Me._name = _name
        _serialKey = _key
        _profile = Nothing

        ' Profiles are scanned only when the key is not a computer licence, and the first profile
        ' whose serial number validates the key wins.
        _isComputerLicense = (KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, Nothing, kMusicRescue) OrElse KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, Nothing, kMusicRescue5))

        If Not _isComputerLicense Then
            For Each _currentProfile As Profile In ProfilesController.SharedInstance().Profiles()
                If KNLicensingClient.sharedInstance().serialNumberIsValid(_key, _name, _currentProfile.SerialNumber, kMusicRescueAnywhere) = True Then
                    _profile = _currentProfile
                    Exit For
                End If
            Next
        End If

        ' Computer licences go to preferences and device licences onto the matched profile; either
        ' way observers are notified and True is returned. A failed attempt still leaves the name
        ' and key stored in the fields.
        If _isComputerLicense Or _profile IsNot Nothing Then
            If _isComputerLicense Then
                Preferences.SharedInstance().SetValue("ComputerRegistrationKey", _serialKey)
                Preferences.SharedInstance().SetValue("ComputerRegistrationName", _name)
            Else
                If _profile IsNot Nothing Then
                    _profile.RegistrationKey = _serialKey
                    _profile.RegistrationName = _name
                End If
            End If

            KNControls.KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("RegistrationController_LicensesDidChange", CObj(Me))

            Return True
        End If

        Return False
    End Function

End Class
