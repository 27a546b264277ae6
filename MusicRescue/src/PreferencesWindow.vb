''' <summary>
''' A settings form that shows one of four preference panels at a time, chosen from toolbar buttons.
''' Each button handler calls UncheckToolMenuItems to hide every panel and clear every button check,
''' then checks its own button and shows its panel. A panel is added to the form, docked to fill, on
''' its first selection. The panels live as long as the form, so their state survives switching. The
''' form opens on the General panel, and closing it writes the shared preferences and profiles.
''' </summary>
Public Class PreferencesWindow

    ''' <summary>
    ''' Each panel is created once with the form; the click handlers only add, show or hide these
    ''' instances.
    ''' </summary>
    Private _profilePrefs As New KNPrefiPodProfiles
    Private _generalPrefs As New KNPrefGeneral
    Private _startupPrefs As New KNPrefStartup
    Private _copyPrefs As New KNPrefCopying

    Private Sub ToolStripButtonGeneral_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonGeneral.Click
        ' Clicking the button that is already checked does nothing, which avoids a needless
        ' hide-and-relayout.
        If ToolStripButtonGeneral.Checked Then Exit Sub
        Me.SuspendLayout()
        UncheckToolMenuItems()
        ToolStripButtonGeneral.Checked = True
        ' The Contains check keeps the panel from being added twice. Bringing it to the front
        ' makes it dock last, so it fills only the space the toolbar leaves.
        If Not Me.Controls.Contains(_generalPrefs) Then
            Me.Controls.Add(_generalPrefs)
            _generalPrefs.Dock = DockStyle.Fill
            _generalPrefs.BringToFront()
        End If
        _generalPrefs.Visible = True
        Me.ResumeLayout()
        Me.Invalidate()
    End Sub

    Private Sub ToolStripButtonStartup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonStartup.Click
        If ToolStripButtonStartup.Checked Then Exit Sub
        Me.SuspendLayout()
        UncheckToolMenuItems()
        ToolStripButtonStartup.Checked = True
        If Not Me.Controls.Contains(_startupPrefs) Then
            Me.Controls.Add(_startupPrefs)
            _startupPrefs.Dock = DockStyle.Fill
            _startupPrefs.BringToFront()
        End If
        _startupPrefs.Visible = True
        Me.ResumeLayout()
        Me.Invalidate()

    End Sub

    Private Sub ToolStripButtonCopying_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCopying.Click
        If ToolStripButtonCopying.Checked Then Exit Sub
        Me.SuspendLayout()
        UncheckToolMenuItems()
        ToolStripButtonCopying.Checked = True
        If Not Me.Controls.Contains(_copyPrefs) Then
            Me.Controls.Add(_copyPrefs)
            _copyPrefs.Dock = DockStyle.Fill
            _copyPrefs.BringToFront()
        End If
        _copyPrefs.Visible = True
        Me.ResumeLayout()
        Me.Invalidate()

    End Sub

    Private Sub ToolStripButtonProfiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonProfiles.Click
        If ToolStripButtonProfiles.Checked Then Exit Sub
        Me.SuspendLayout()
        UncheckToolMenuItems()
        ToolStripButtonProfiles.Checked = True
        If Not Me.Controls.Contains(_profilePrefs) Then
            Me.Controls.Add(_profilePrefs)
            _profilePrefs.Dock = DockStyle.Fill
            _profilePrefs.BringToFront()
        End If
        _profilePrefs.Visible = True
        Me.ResumeLayout()
        Me.Invalidate()
    End Sub

    Private Sub UncheckToolMenuItems()
        _profilePrefs.Visible = False
        _generalPrefs.Visible = False
        _startupPrefs.Visible = False
        _copyPrefs.Visible = False

        ' Only ToolStripButton items have a Checked state here; other toolbar item types are
        ' skipped.
        For Each item As ToolStripItem In ToolStrip1.Items
            If TypeOf item Is ToolStripButton Then
                DirectCast(item, ToolStripButton).Checked = False
            End If
        Next
    End Sub

    Public Sub New()

        InitializeComponent()
        ' The handler ignores its sender and event arguments, so passing Nothing is enough to open
        ' on the General panel.
        ToolStripButtonGeneral_Click(Me, Nothing)

    End Sub

    Private Sub PreferencesWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The window is hidden before both writes and disposed only after they return.
        Me.Hide()
        Preferences.SharedInstance.Write()
        ProfilesController.SharedInstance.Write()
        Me.Dispose()
    End Sub
End Class
