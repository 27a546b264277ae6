''' <summary>
''' Lays out a sorting-preset row with an icon, add and subtract buttons, and a token field whose
''' items form the descriptor. Button clicks and token edits go to the optional
''' SortingPresetDelegate object, which receives this control so one handler can serve many rows.
''' With no delegate set, these events are ignored. Mode switches between showing the token field
''' and a no-folders label.
''' </summary>
Public Class KNPresetDescriptorField

    ''' <summary>
    ''' Passing Nothing keeps the icon set by the designer.
    ''' </summary>
    Sub New(Optional ByVal _image As Image = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not _image Is Nothing Then Me.Image = _image
    End Sub

    Private myDelegate As KNSortingDescriptortDelegate

    Property SortingPresetDelegate() As KNSortingDescriptortDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal value As KNSortingDescriptortDelegate)
            myDelegate = value
        End Set
    End Property
    Property Image() As Image
        Get
            Return pbIcon.Image
        End Get
        Set(ByVal value As Image)
            pbIcon.Image = value

        End Set
    End Property

    Property AddEnabled() As Boolean
        Get
            Return KnButtonAdd.Enabled
        End Get
        Set(ByVal value As Boolean)
            KnButtonAdd.Enabled = value
        End Set
    End Property

    Property SubtractEnable() As Boolean
        Get
            Return KnButtonSubtract.Enabled
        End Get
        Set(ByVal value As Boolean)
            KnButtonSubtract.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Reading reports only the add button's visibility, while setting changes both buttons.
    ''' </summary>
    Property DisplayButtons() As Boolean
        Get
            Return KnButtonAdd.Visible
        End Get
        Set(ByVal value As Boolean)
            KnButtonAdd.Visible = value
            KnButtonSubtract.Visible = value
        End Set
    End Property

    Enum PresetMode
        DefaultMode
        NoFolders
    End Enum

    Private _mode As PresetMode
    ''' <summary>
    ''' Setting the mode also overwrites the subtract button's enabled state, so set SubtractEnable
    ''' after Mode to change it.
    ''' </summary>
    Property Mode() As PresetMode
        Get
            Return _mode
        End Get
        Set(ByVal value As PresetMode)
            _mode = value
            KnButtonSubtract.Enabled = (_mode = PresetMode.DefaultMode)
            KnTokenField1.Visible = (_mode = PresetMode.DefaultMode)
            lblNoFolders.Visible = (_mode = PresetMode.NoFolders)
        End Set
    End Property

    Private _descriptor As ArrayList
    ''' <summary>
    ''' Each read copies the field's items into a new list, so edits to the result do not reach the
    ''' field. An assigned list must not be Nothing, since it is converted to an array.
    ''' </summary>
    Property Descriptor() As ArrayList
        Get
            _descriptor = New ArrayList(KnTokenField1.Items)
            Return _descriptor
        End Get
        Set(ByVal value As ArrayList)
            _descriptor = value
            KnTokenField1.Items = _descriptor.ToArray
        End Set
    End Property

    Private Sub KnButtonSubtract_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnButtonSubtract.click
        If Not myDelegate Is Nothing Then Call myDelegate.RemoveClicked(Me)
    End Sub

    Private Sub KnButtonAdd_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnButtonAdd.click
        If Not myDelegate Is Nothing Then Call myDelegate.AddClicked(Me)
    End Sub

    ''' <summary>
    ''' The cached list is refreshed before notifying, so the delegate receives the same items
    ''' Descriptor returns.
    ''' </summary>
    Private Sub KnTokenField1_ItemsDidChange() Handles KnTokenField1.ItemsDidChange
        _descriptor = New ArrayList(KnTokenField1.Items)
        If Not myDelegate Is Nothing Then Call myDelegate.DescriptorChanged(Me, _descriptor)
    End Sub


End Class
