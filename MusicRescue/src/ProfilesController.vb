Imports KNFoundation
Imports KNControls

''' <summary>
''' Represents a profile controller
''' </summary>
''' <remarks></remarks>
Public Class ProfilesController

#Region "Constants"

    ''' <summary>
    ''' Constant represening the user default domain in which the profiles will be saved to and read.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const kProfilesUserDefaultsDomain As String = "com.obsavex.MusicRescue4.Profiles"
#End Region
#Region "Members"
    Private _XMLProfilesDocument As New Xml.XmlDocument
    Private _profiles() As Profile = {}
    ''' <summary>
    ''' Created lazily by SharedInstance.
    ''' </summary>
    Private Shared _profileController As ProfilesController
    ''' <summary>
    ''' Placeholder with an empty serial. It is returned for blank lookups and never stored in the
    ''' list.
    ''' </summary>
    Private Shared _staticProfile As Profile = New Profile("")

#End Region

#Region "Initialization"
    ''' <summary>
    ''' Create the profiles controller
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'Read Profiles
        Try
            Dim _userDefaults As KNFoundation.KNUserDefaults = KNUserDefaults.UserDefaultsForDomain(kProfilesUserDefaultsDomain)
            If Not _userDefaults.ValueForKey("profiles") Is Nothing Then
                ' Every element must be a Dictionary(Of String, Object). A failed cast or
                ' conversion stops the loop, and profiles read before it are kept.
                For Each _profileDict As Dictionary(Of String, Object) In CType(_userDefaults.ValueForKey("profiles"), System.Collections.IEnumerable)
                    Dim _profile As New Profile(_profileDict)
                    ' Profiles without a serial number are dropped on load.
                    If Not _profile Is Nothing AndAlso Not _profile.SerialNumber = String.Empty Then
                        ' The array grows by one element per profile, copying it each time.
                        ReDim Preserve _profiles(UBound(_profiles) + 1)
                        _profiles(UBound(_profiles)) = _profile
                    End If
                Next
            End If
        Catch ex As Exception
            Dim _taskDialog As New TaskDialog
            _taskDialog.ShowDialog("Failed to Read iPod Profiles", "An error error occured reading the iPod profiles file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical)
            _taskDialog.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the shared instance of the profile controller
    ''' </summary>
    ''' <returns>The shared instance of the profile controller</returns>
    ''' <remarks></remarks>
    Public Shared Function SharedInstance() As ProfilesController
        ' The first call reads all saved profiles from user defaults.
        If _profileController Is Nothing Then _profileController = New ProfilesController
        Return _profileController
    End Function
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns the profile for a given iPod
    ''' </summary>
    ''' <param name="_serialNumber">Serial Number to return profile for</param>
    ''' <returns>Profile for that iPod</returns>
    ''' <remarks></remarks>
    Public Function ProfileForSerialNumber(ByVal _serialNumber As String) As Profile
        Dim _profile As Profile
        For Each _profile In _profiles
            ' Matching trims whitespace and ignores case, so " abc " finds "ABC".
            If Not _serialNumber Is Nothing AndAlso Not _serialNumber Is String.Empty AndAlso UCase(_profile.SerialNumber.Trim).Equals(UCase(_serialNumber.Trim)) Then Return _profile
        Next
        _profile = Nothing
        If Not _serialNumber Is Nothing AndAlso Not _serialNumber Is String.Empty Then
            ' An unknown serial creates and appends a new profile, so a non-empty serial never
            ' yields Nothing. It is only persisted by Write.
            _profile = New Profile(_serialNumber)
            ReDim Preserve _profiles(UBound(_profiles) + 1)
            _profiles(UBound(_profiles)) = _profile
        Else
            ' Blank serials share one placeholder, and changes to it are never saved.
            Return _staticProfile
        End If
        Return _profile
    End Function

    ''' <summary>
    ''' Update the profile and notify if changed
    ''' </summary>
    ''' <param name="profile">Profile to update</param>
    ''' <remarks></remarks>
    Public Sub UpdateProfile(ByRef profile As Profile)
        If Not profile Is Nothing AndAlso Not profile.SerialNumber Is Nothing AndAlso Not profile.SerialNumber.Equals("") Then
            Dim _index As Integer, _index2 As Integer = UBound(_profiles)
            For _index = _index To _index2
                ' This match is exact and case-sensitive, unlike the lookups, and replaces every
                ' matching entry.
                If _profiles(_index).SerialNumber.Equals(profile.SerialNumber) Then _profiles(_index) = profile
            Next
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns all the profiles
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Profiles() As Profile()
        Get
            Return _profiles
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Does a profile for the given serial number exist
    ''' </summary>
    ''' <param name="_SerialNumber">Serial Number to check</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function ProfileExistsForSerialNumber(ByVal _SerialNumber As String) As Boolean
        Dim _profile As Profile
        For Each _profile In _profiles
            If Not _SerialNumber Is Nothing AndAlso UCase(_profile.SerialNumber.Trim).Equals(UCase(_SerialNumber.Trim)) Then Return True
            ' A Nothing serial returns True whenever at least one profile exists. With none, it
            ' returns False.
            If _SerialNumber Is Nothing Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Deletes a given profile
    ''' </summary>
    ''' <param name="_profile">Profile to delete</param>
    ''' <remarks></remarks>
    Public Sub DeleteProfile(ByVal _profile As Profile)
        ' Identity comparison, so only the stored instance is removed, not an equal copy.
        If Not (Array.IndexOf(_profiles, _profile) = -1) Then
            Dim _SerialNumber As String = _profile.SerialNumber
            For i As Integer = Array.IndexOf(_profiles, _profile) To UBound(_profiles) - 1
                _profiles(i) = _profiles(i + 1)
            Next
            ' Removing the only profile leaves an empty array. Write then clears the stored
            ' defaults.
            ReDim Preserve _profiles(UBound(_profiles) - 1)

            'Delay write by using notification
            Dim _userInfo As New Dictionary(Of String, Object)
            _userInfo.Add("SerialNumber", _SerialNumber)
            ' The notification is posted with the controller as sender, not the profile.
            KNControls.KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("Profile_ProfileDidChange", Me, _userInfo)

        End If
    End Sub

    ''' <summary>
    ''' Write Disk
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write()
        'Write User Defaults
        Dim _userDefaults As KNFoundation.KNUserDefaults = KNUserDefaults.UserDefaultsForDomain(kProfilesUserDefaultsDomain)
        If Profiles.Length > 0 Then
            'Write Array of Profile Dictionary Objects
            Dim _array As New ArrayList
            For Each _profile As Profile In _profiles
                _array.Add(_profile.ToDictionary)
                ' Roaming files are saved before the local defaults are written. A roaming failure
                ' does not stop the loop.
                If _profile.iPodIsConnected AndAlso _profile.RoamingAllowed Then _profile.SaveRoamingProfile() 'Save if connected
            Next
            Try
                _userDefaults.SetValueForKey(_array, "profiles")
            Catch ex As Exception
                Dim _taskDialog As New TaskDialog
                _taskDialog.ShowDialog("Failed to Write iPod Profile", "An error occured while attempting to write the iPod profile file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical)
                _taskDialog.Dispose()
            End Try
        Else
            ' With no profiles, the whole defaults domain is cleared rather than writing an empty
            ' array.
            _userDefaults.Clear()
        End If

    End Sub

    Public Shared Function StaticProfile() As Profile
        Return _staticProfile
    End Function
#End Region

End Class
