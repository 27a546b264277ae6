' Starts the application: a StartupController created on first use turns on Preferences
' auto-writing and obtains the shared updater, Launch opens the quick-recover window, and
' CreateMainWindow opens the main window for an iPod and its data providers.
Imports KNFoundation
Imports KNFoundation.KNCommands
Imports KNFoundation.KNDeviceDetector

Imports SparkleDotNET

Imports PR = PUCore.XMLPlaylistReader
Imports PW = PUCore.XMLPlaylistWriter

Public Class StartupController
    'The simple startup class for Music Rescue.

    Private Shared _sharedInstance As StartupController
    Public Shared Function SharedInstance() As StartupController
        If (_sharedInstance Is Nothing) Then
            _sharedInstance = New StartupController()
        End If
        Return _sharedInstance
    End Function

    Private _startupWindow As StartupQuickRecoverWindow
    ''' <summary>
    ''' Starts True; this class only stores the flag for others to read and set.
    ''' </summary>
    Private _firstLaunch As Boolean = True

    Public Sub New()
        Preferences.SharedInstance().AutoWrite = True
        SparkleDotNET.SUUpdater.SharedUpdater()
    End Sub

    Public Sub Launch()
        _startupWindow = New StartupQuickRecoverWindow
        _startupWindow.Show()
    End Sub

    ''' <summary>
    ''' The new controller is not kept, so nothing in this class refers to it after the window is
    ''' shown.
    ''' </summary>
    Public Sub CreateMainWindow(_iPod As PUCore.iPod, _dataProviders As DataProvider())
        Dim _mainWindowController As MainWindowController = New MainWindowController(_iPod, _dataProviders)
        _mainWindowController.ShowMainWindow()
    End Sub

    Public ReadOnly Property StartupWindow As StartupQuickRecoverWindow
        Get
            Return _startupWindow
        End Get
    End Property

    Public Property FirstLaunch As Boolean
        Get
            Return _firstLaunch
        End Get
        Set(value As Boolean)
            _firstLaunch = value
        End Set
    End Property
End Class
