' Keeps per-device settings, registration details and track queue/copy states keyed by a serial
' number, and moves them between an in-memory object, a string-keyed dictionary and a
' property-list file on the connected device. A profile is built either from a serial number or
' from a dictionary of the shape ToDictionary produces. Both constructors post a
' Profile_ProfileDidChange notification, subscribe to RegistrationController_LicensesDidChange,
' and then pull in the computer's registration details. Assigning the iPod property works out the
' roaming file path, marks the device connected and at once calls LoadRoamingProfile, which merges
' the stored copy into this one. SaveRoamingProfile writes ToDictionary back to that path, and
' ToDictionary rebuilds the track states from the device's tracks whenever one is connected.
Imports KNFoundation
Imports PUCore
Imports KNControls

''' <summary>
''' Represents a profile
''' </summary>
''' <remarks></remarks>
Public Class Profile

#Region "Members"
    ''' <summary>
    ''' A value of 0 here or in _OverriddenType means no type; iPodType falls back to the detected
    ''' type when no override is set.
    ''' </summary>
    Private _AutodetectedType As Integer = 0
    Private _LastKnownName As String = ""
    Private _OverriddenType As Integer = 0
    Private _RoamingAllowed As Boolean = True
    Private _SaveTrackStatus As Boolean = True
    Private _SerialNumber As String = ""
    Private _SummaryPanelPane As KNSummaryPanel.SummaryPanelModeEnum = KNSummaryPanel.SummaryPanelModeEnum.kSummaryPanelSelection
    ''' <summary>
    ''' Keys are track IDs as strings; each value is a dictionary holding the Boolean entries
    ''' "Queued" and "Copied", filled in by ToDictionary.
    ''' </summary>
    Private _TrackStatuses As New Dictionary(Of String, Object)
    Private _RegistrationName As String = ""
    Private _RegistrationKey As String = ""
    Private _LocalRegistrationName As String = ""
    Private _LocalRegistrationKey As String = ""

    '0.4.2
    Private _iPodIsConnected As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the iPod property is assigned, and the roaming save and load do nothing
    ''' while it is Nothing.
    ''' </summary>
    Private _iPod As PUCore.iPod = Nothing
    ''' <summary>
    ''' Full path of the roaming plist on the device; it is only set by the iPod setter, so the save
    ''' and load rely on that setter having run first.
    ''' </summary>
    Private _iPodRoamingProfileLocation As String


#End Region

#Region "Initialization"
    ''' <summary>
    ''' Create a new profile for a given serial number
    ''' </summary>
    ''' <param name="_serialNumber">Serial Number to create profile for</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal _serialNumber As String)
        ' Goes through the property setter, which posts no notification, so only the
        ' ProfileChanged call below announces the new profile.
        SerialNumber = _serialNumber
        ProfileChanged()
        ' Subscribes this instance so any later license change refreshes the local registration
        ' fields; the direct call below fills them once at construction.
        KNControls.KNNotificationCentre.DefaultNotificationCentre.AddObserverForNotificationName(AddressOf LicensesDidChange, "RegistrationController_LicensesDidChange")
        LicensesDidChange()
    End Sub
    ''' <summary>
    ''' Create a profile from a given properties dictionary
    ''' </summary>
    ''' <param name="_profileDict">Properties Dictionary</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal _profileDict As Dictionary(Of String, Object))
        ' Each key is optional, and a missing key keeps the field's initial value. A value of an
        ' incompatible type throws during the implicit conversion.
        If _profileDict.ContainsKey("AutodetectedType") Then _AutodetectedType = _profileDict("AutodetectedType")


        If _profileDict.ContainsKey("LastKnownName") Then _LastKnownName = _profileDict("LastKnownName")
        If _profileDict.ContainsKey("OverriddenType") Then _OverriddenType = _profileDict("OverriddenType")
        If _profileDict.ContainsKey("RoamingAllowed") Then _RoamingAllowed = _profileDict("RoamingAllowed")
        If _profileDict.ContainsKey("SaveTrackStatus") Then _SaveTrackStatus = _profileDict("SaveTrackStatus")
        If _profileDict.ContainsKey("SerialNumber") Then _SerialNumber = _profileDict("SerialNumber")
        ' ToDictionary stores this enum as an Integer, and the implicit conversion here turns it
        ' back.
        If _profileDict.ContainsKey("SummaryPanelPane") Then _SummaryPanelPane = _profileDict("SummaryPanelPane")
        If _profileDict.ContainsKey("TrackStatuses") Then _TrackStatuses = _profileDict("TrackStatuses")
        If _profileDict.ContainsKey("RegistrationName") Then _RegistrationName = _profileDict("RegistrationName")
        If _profileDict.ContainsKey("RegistrationKey") Then _RegistrationKey = _profileDict("RegistrationKey")

        If _profileDict.ContainsKey("LocalRegistrationName") Then _LocalRegistrationName = _profileDict("LocalRegistrationName")
        If _profileDict.ContainsKey("LocalRegistrationKey") Then _LocalRegistrationKey = _profileDict("LocalRegistrationKey")

        ' Posted only after every key is read, so the notification carries the loaded serial
        ' number.
        ProfileChanged()
        KNControls.KNNotificationCentre.DefaultNotificationCentre.AddObserverForNotificationName(AddressOf LicensesDidChange, "RegistrationController_LicensesDidChange")
        LicensesDidChange()
    End Sub

    ''' <summary>
    ''' Licenses changed - load in local registration details
    ''' </summary>
    ''' <param name="notification"></param>
    ''' <remarks></remarks>
    Private Sub LicensesDidChange(Optional ByRef notification As KNControls.KNNotification = Nothing)
        ' When the computer is not locally registered, the local fields keep whatever the
        ' dictionary or roaming file supplied.
        If RegistrationController.SharedInstance.IsLocallyRegistered Then
            LocalRegistrationKey = Preferences.SharedInstance.GetString("ComputerRegistrationKey")
            LocalRegistrationName = Preferences.SharedInstance.GetString("ComputerRegistrationName")
        End If
    End Sub

#End Region

#Region "Properties"
    Public Property AutodetectedType() As Integer
        Get
            Return _AutodetectedType
        End Get
        Set(ByVal value As Integer)
            _AutodetectedType = value
        End Set
    End Property
    Public Property LastKnownName() As String
        Get
            Return _LastKnownName
        End Get
        Set(ByVal value As String)
            _LastKnownName = value
        End Set
    End Property
    ''' <summary>
    ''' Only OverriddenType, RoamingAllowed and SaveTrackStatus post Profile_ProfileDidChange when
    ''' set; the other setters only store the value.
    ''' </summary>
    Public Property OverriddenType() As Integer
        Get
            Return _OverriddenType
        End Get
        Set(ByVal value As Integer)
            _OverriddenType = value
            ProfileChanged()
        End Set
    End Property
    Public Property RoamingAllowed() As Boolean
        Get
            Return _RoamingAllowed
        End Get
        Set(ByVal value As Boolean)
            _RoamingAllowed = value
            ProfileChanged()
        End Set
    End Property
    Public Property SerialNumber() As String
        Get
            Return _SerialNumber
        End Get
        Set(ByVal value As String)
            _SerialNumber = value
        End Set
    End Property
    Public Property SummaryPanelPane() As KNSummaryPanel.SummaryPanelModeEnum
        Get
            Return _SummaryPanelPane
        End Get
        Set(ByVal value As KNSummaryPanel.SummaryPanelModeEnum)
            _SummaryPanelPane = value
        End Set
    End Property

    Public Property SaveTrackStatus() As Boolean
        Get
            Return _SaveTrackStatus
        End Get
        Set(ByVal value As Boolean)
            _SaveTrackStatus = value
            ProfileChanged()
        End Set
    End Property

    Public Property TrackStatuses() As Dictionary(Of String, Object)
        Get
            Return _TrackStatuses
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            _TrackStatuses = value
        End Set
    End Property

    Public Property iPodIsConnected() As Boolean
        Get
            Return _iPodIsConnected
        End Get
        Set(ByVal value As Boolean)
            _iPodIsConnected = value
        End Set
    End Property

    Public Property RegistrationName() As String
        Get
            Return _RegistrationName
        End Get
        Set(ByVal value As String)
            _RegistrationName = value
        End Set
    End Property

    Public Property RegistrationKey() As String
        Get
            Return _RegistrationKey
        End Get
        Set(ByVal value As String)
            _RegistrationKey = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the locally stored registration name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LocalRegistrationName() As String
        Get
            Return _LocalRegistrationName
        End Get
        Set(ByVal value As String)
            _LocalRegistrationName = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the locally stored registration key
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LocalRegistrationKey() As String
        Get
            Return _LocalRegistrationKey
        End Get
        Set(ByVal value As String)
            _LocalRegistrationKey = value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Overrides Function toString() As String
        ' Lists that show profiles display the last known device name, which is an empty string
        ' until one is stored.
        Return _LastKnownName
    End Function

    ''' <summary>
    ''' Returns the actual type - overridden or autodetected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property iPodType() As PUCore.PUCoreConstants.iPodType
        Get
            ' An override of 0 falls back to detection. For example, overridden 0 and autodetected
            ' 3 returns 3, while overridden 5 returns 5 whatever was detected.
            If _OverriddenType = 0 OrElse _OverriddenType = 0 Then
                Return _AutodetectedType
            Else
                Return _OverriddenType
            End If
        End Get
    End Property

    ''' <summary>
    ''' Set the iPod to sync the profile against
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property iPod() As PUCore.iPod
        Get
            Return _iPod
        End Get
        Set(ByVal value As PUCore.iPod)
            _iPod = value
            ' Builds the path from BasePath, the control folder and the file name. With BasePath
            ' "X/" and separator "/", an AFCiPod gives
            ' "X/iTunes_Control/MusicRescue4_Profile.plist" and any other device gives
            ' "X/iPod_Control/MusicRescue4_Profile.plist". A Nothing value fails here.
            _iPodRoamingProfileLocation = _iPod.BasePath
            If TypeOf _iPod Is AFCiPod Then
                _iPodRoamingProfileLocation &= "iTunes_Control"
            Else
                _iPodRoamingProfileLocation &= "iPod_Control"
            End If
            _iPodRoamingProfileLocation &= _iPod.DirectorySeparator & "MusicRescue4_Profile.plist"
            ' The flag must be set before loading, because LoadRoamingProfile returns at once
            ' while iPodIsConnected is False.
            _iPodIsConnected = True
            LoadRoamingProfile()
        End Set
    End Property

    ''' <summary>
    ''' Save this profile as roaming
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveRoamingProfile()
        '4.5.0
        If Not _iPod Is Nothing AndAlso iPodIsConnected Then
            ' Declared outside the Try so the Finally block can close whichever stream was opened,
            ' even if opening or writing fails partway.
            Dim _stream As IO.Stream = Nothing
            Try
                If TypeOf _iPod Is AFCiPod Then
                    ' AFCiPod devices are written through their AFC provider, not through the
                    ' local file system.
                    _stream = iPhoneFile.OpenWrite(CType(_iPod, AFCiPod).AFCProvider, _iPodRoamingProfileLocation)
                Else
                    ' FileMode.Create replaces any existing file, so the plist always holds only
                    ' the latest dictionary.
                    _stream = New IO.FileStream(_iPodRoamingProfileLocation, IO.FileMode.Create)
                End If
                ' ToDictionary also rebuilds _TrackStatuses from the connected device's tracks
                ' before they are serialized.
                Dim _data() As Byte = KNPropertyListSerialization.DataWithPropertyList(ToDictionary)
                _stream.Write(_data, 0, _data.Length)

            Catch ex As Exception
                Dim _taskDialog As New TaskDialog
                ' The error is reported to the user and then swallowed, so callers such as
                ' ProfilesController.Write carry on with the remaining profiles.
                _taskDialog.ShowDialog("Failed to Write iPod Roaming Profile", "An error error occured while attempting to write the iPod's roaming profile file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical)
                _taskDialog.Dispose()
            Finally
                Try
                    ' Errors raised while closing are ignored, so they cannot replace the outcome
                    ' of the write.
                    If Not _stream Is Nothing Then
                        _stream.Close()
                        _stream.Dispose()
                    End If
                Catch ex As Exception

                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Load the profile from the roaming profile
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadRoamingProfile()
        '4.5.0
        If Not _iPod Is Nothing AndAlso iPodIsConnected Then
            ' A missing roaming file is not an error; the profile simply keeps its current values.
            If _iPod.FileExists(_iPodRoamingProfileLocation) Then
                Dim _reader As IO.BinaryReader = Nothing
                Try
                    If TypeOf _iPod Is AFCiPod Then
                        Dim _stream As iPhoneFile = iPhoneFile.OpenRead(CType(_iPod, AFCiPod).AFCProvider, _iPodRoamingProfileLocation)
                        _reader = New IO.BinaryReader(_stream)
                    Else
                        _reader = New IO.BinaryReader(New IO.FileStream(_iPodRoamingProfileLocation, IO.FileMode.Open, IO.FileAccess.Read))
                    End If

                    ' Reads the whole stream in one call; the reader is closed straight away so
                    ' the device file is released before parsing.
                    Dim _data() As Byte = _reader.ReadBytes(_reader.BaseStream.Length)
                    _reader.Close()
                    _reader.Dispose()
                    ' Building the temporary Profile runs the dictionary constructor, so it also
                    ' posts a change notification and subscribes to license changes.
                    Dim _profile As New Profile(CType(KNPropertyListSerialization.PropertyListWithData(_data), Dictionary(Of String, Object)))
                    'This will make MRIS2 backwards compatible
                    If Not RegistrationController.SharedInstance().ProfileHasLicenseCover(Me) And RegistrationController.SharedInstance.ProfileHasLicenseCover(_profile) Then
                        ' Registration is copied only when this profile has no license cover and
                        ' the stored one does, so a valid local license is never replaced.
                        RegistrationKey = _profile.RegistrationKey
                        RegistrationName = _profile.RegistrationName
                    End If

                    'Load in new registration details
                    If Not String.IsNullOrWhiteSpace(_profile.LocalRegistrationName) Then
                        ' The stored local registration is taken only when its name is not blank,
                        ' and its key comes along with it.
                        LocalRegistrationName = _profile.LocalRegistrationName
                        LocalRegistrationKey = _profile.LocalRegistrationKey
                    End If
                    ' Runs after the stored values are applied, so when the computer is locally
                    ' registered its preference values take precedence over those from the device.
                    LicensesDidChange()


                    ' The stored profile's own RoamingAllowed decides the merge; its name, serial
                    ' number, SaveTrackStatus and RoamingAllowed are never copied. Setting
                    ' OverriddenType posts another change notification.
                    If _profile.RoamingAllowed Then
                        TrackStatuses = _profile.TrackStatuses
                        AutodetectedType = _profile.AutodetectedType
                        OverriddenType = _profile.OverriddenType
                        SummaryPanelPane = _profile.SummaryPanelPane
                    End If

                Catch ex As Exception
                    Dim _taskDialog As New TaskDialog
                    _taskDialog.ShowDialog("Failed to Read iPod Roaming Profile", "An error error occured reading the iPod's roaming profile file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical)
                    _taskDialog.Dispose()
                Finally
                    Try
                        If Not _reader Is Nothing Then
                            ' Closing again after the early close in the Try block is harmless,
                            ' and any error it raises is ignored.
                            _reader.Close()
                        End If
                    Catch ex As Exception

                    End Try
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Return the profile's properties as a dictionary
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToDictionary() As Dictionary(Of String, Object)

        'Create Dictionary
        Dim _dict As New Dictionary(Of String, Object)

        'Add Properties
        _dict.Add("AutodetectedType", _AutodetectedType)
        _dict.Add("LastKnownName", _LastKnownName)
        _dict.Add("OverriddenType", _OverriddenType)
        _dict.Add("RoamingAllowed", _RoamingAllowed)
        _dict.Add("SaveTrackStatus", _SaveTrackStatus)
        _dict.Add("SummaryPanelPane", CInt(_SummaryPanelPane))
        ' The serial number is trimmed on write; lookups in ProfilesController also trim and
        ' compare without regard to case.
        _dict.Add("SerialNumber", _SerialNumber.Trim)
        _dict.Add("RegistrationName", _RegistrationName)
        _dict.Add("RegistrationKey", _RegistrationKey)
        _dict.Add("LocalRegistrationName", _LocalRegistrationName)
        _dict.Add("LocalRegistrationKey", _LocalRegistrationKey)

        '0.4.2
        If Not _iPod Is Nothing AndAlso _iPodIsConnected Then
            ' Clears and refills the profile's own dictionary, so calling ToDictionary while a
            ' device is connected changes TrackStatuses as a side effect.
            _TrackStatuses.Clear()
            Dim _tracks() As PUCore.Track = _iPod.Tracks
            For i As Integer = 0 To _tracks.Length - 1
                Dim _track As Track = _tracks(i)
                Dim _trackStatus As New Dictionary(Of String, Object)
                ' Queued and Copied come from the track custom properties "shouldCopy" and
                ' "hasCopied", converted with CBool.
                _trackStatus.Add("Queued", CBool(_track.CustomProperty("shouldCopy")))
                _trackStatus.Add("Copied", CBool(_track.CustomProperty("hasCopied")))
                _TrackStatuses.Add(_track.TrackID.ToString, _trackStatus)
            Next
        End If
        ' An empty set of track states is left out, so a profile read back from the result keeps
        ' its initial empty dictionary.
        If Not _TrackStatuses Is Nothing AndAlso TrackStatuses.Count > 0 Then _dict.Add("TrackStatuses", _TrackStatuses)
        Return _dict
    End Function


#End Region

#Region "Private Methods"
    Private Sub ProfileChanged()
        'Post notification that the profile changed
        Dim _info As New Dictionary(Of String, Object)
        ' The serial number is added only when it is not Nothing and is not the String.Empty
        ' instance itself; the profile is passed as the notification sender.
        If Not SerialNumber Is Nothing AndAlso Not SerialNumber Is String.Empty Then _info.Add("SerialNumber", SerialNumber)
        KNControls.KNNotificationCentre.DefaultNotificationCentre.PostNotificationWithName("Profile_ProfileDidChange", Me, _info)
    End Sub
#End Region

End Class
