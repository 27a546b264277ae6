''' <summary>
''' Edits the sorting presets held by SortingPresetsController.SharedInstance, acting as data source
''' and delegate for the preset list and the token palette, and as the delegate for every descriptor
''' field. Selecting a preset stores it in _selectedPreset and calls DisplayTokenFields, which grows
''' or shrinks _folderDescriptorFields to match the preset's folder descriptors, stacks them in
''' pnlFolderControls and places the single filename field below them. Edits, adds and removes made
''' in those fields come back through the delegate callbacks, which write into _selectedPreset and,
''' for add and remove, lay the fields out again. Closing the form writes all presets through the
''' controller, re-enables the owner and disposes the form.
''' </summary>
Public Class PresetEditorWindow
    Implements KNControls.KNTableViewDataSource, KNControls.KNTableViewDelegate, KNSortingDescriptortDelegate

    ''' <summary>
    ''' Starts as a zero-length array; DisplayTokenFields treats Length 0 as "no field built yet"
    ''' when deciding whether to create the NoFolders placeholder field.
    ''' </summary>
    Private _folderDescriptorFields As KNPresetDescriptorField() = New KNPresetDescriptorField(-1) {}
    Private _selectedPreset As SortingPreset
    Private _m4piconimage As System.Drawing.Image
    Private _foldericonimage As System.Drawing.Image
    ''' <summary>
    ''' Field initializers run before the constructor and Load, so _m4piconimage is still Nothing
    ''' here; Load assigns the image to this field's Image afterwards.
    ''' </summary>
    Private _fileNameSortingPresetField As New KNPresetDescriptorField(_m4piconimage)
    ''' <summary>
    ''' Holds 96 until the constructor reads the real vertical DPI; DisplayTokenFields multiplies it
    ''' to turn inch sizes into a form height.
    ''' </summary>
    Private _dpi As Single = 96

#Region "Sorting Preset List"

    ''' <summary>
    ''' Returns the preset name for the list's "title" column, or a freshly built token for each
    ''' palette cell chosen by column and row; any other table, column or row falls through to
    ''' Nothing.
    ''' </summary>
    Private Function KNTableViewDataSource_ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow

        If ReferenceEquals(tableView, PresetList) Then
            ' We are being asked for values for the Sorting Presets list
            Select Case tableColumn.Identifier
                Case "title"
                    ' Marking the cell editable lets the user rename presets in place; the new
                    ' text is written back in CellPerformedAction.
                    Dim cell As KNControls.KNTextCell = DirectCast(tableColumn.CellForRow(rowIndex), KNControls.KNTextCell)
                    cell.IsEditable = True
                    Return SortingPresetsController.SharedInstance.Presets(rowIndex).Name
            End Select
        ElseIf ReferenceEquals(tableView, KnTableViewTokenPalette) Then
            Select Case tableColumn.Identifier
                Case "col1"
                    ' The palette layout is fixed by column and row here; seven rows come from
                    ' NumberOfItemsInTableView.
                    Select Case rowIndex
                        Case 0
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.ConstantText, 0)
                        Case 1
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Country, 0)
                        Case 2
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Category, 0)
                        Case 3
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.ReleaseDate, 0)
                        Case 4
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Artist, 0)
                        Case 5
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Filename, 0)
                        Case 6
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.CDTitle, 0)
                    End Select
                Case "col2"
                    Select Case rowIndex
                        Case 0
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.ProducerName, 0)
                        Case 1
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.PublisherName, 0)
                        Case 2
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.DiscType, 0)
                        Case 3
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.CatalogNumber, 0)
                        Case 4
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.TotalTracks, 1)
                        Case 5
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Track, 0)
                        Case 6
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.TotalTracks, 0)
                    End Select
                Case "col3"
                    Select Case rowIndex
                        Case 0
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Title, 0)
                        Case 1
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Album, 0)
                        Case 2
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Year, 0)
                        Case 3
                            Return New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Genre, 0)
                        ' Rows 4 to 6 of col3 return no token, so those palette cells stay empty.
                        Case 4
                    End Select
            End Select
        End If


        ' Reached for the spacer columns and for col3 rows 4 and above, which therefore draw as
        ' blank cells.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returning None for every header click keeps both tables unsorted, so row indexes always
    ''' match the controller's Presets order.
    ''' </summary>
    Private Function KNTableViewDelegate_ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        Return Windows.Forms.SortOrder.None
    End Function

    Private Function KNTableViewDataSource_NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' Never assigned, so a table that is neither of the two known ones gets 0 rows.
        Dim protocolResult As Integer
        If ReferenceEquals(tableView, PresetList) Then
            Return SortingPresetsController.SharedInstance.Presets.Length
        ElseIf ReferenceEquals(tableView, KnTableViewTokenPalette) Then
            ' Seven rows match the seven cases in col1 and col2.
            Return 7
        Else

        End If
        Return protocolResult
    End Function

    ''' <summary>
    ''' Takes the first selected row as the preset index, hands its filename descriptor to the
    ''' filename field, and always calls DisplayTokenFields so the folder fields follow the new
    ''' selection or the empty state.
    ''' </summary>
    Private Sub SelectedPresetChanged(ByVal Rows As System.Collections.ArrayList) Handles PresetList.SelectionChanged
        If Rows.Count > 0 And SortingPresetsController.SharedInstance.Presets.Length > 0 Then
            _selectedPreset = SortingPresetsController.SharedInstance.Presets(Rows(0))
            KnButtonRemove.Enabled = (SortingPresetsController.SharedInstance.Presets.Length > 0)
            _fileNameSortingPresetField.Descriptor = _selectedPreset.FileNameDescriptor
        Else
            _selectedPreset = Nothing
        End If
        DisplayTokenFields()
    End Sub

    ''' <summary>
    ''' Only preset rows can be selected; palette rows never are.
    ''' </summary>
    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        If ReferenceEquals(tableView, PresetList) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the edited title text back to the preset at the same row index, relying on rows
    ''' mapping one to one onto Presets.
    ''' </summary>
    Private Sub CellPerformedAction(ByVal row As Integer, ByRef column As KNControls.KNTableColumn, ByVal cell As KNControls.KNActionCell) Handles PresetList.CellPerformedAction
        Select Case column.Identifier
            Case "title"
                SortingPresetsController.SharedInstance.Presets(row).Name = CType(cell, KNControls.KNTextCell).ObjectValue.ToString
        End Select
    End Sub

#End Region

#Region "Preset Name Controls"

    Private Sub pnlFilenameControl_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFilenameControl.Paint
        ' Width and height are reduced by one so the right and bottom border lines fall inside the
        ' client area instead of one pixel past it.
        e.Graphics.DrawRectangle(Drawing.Pens.DarkGray, pnlFilenameControl.ClientRectangle.Left, pnlFilenameControl.ClientRectangle.Top, pnlFilenameControl.ClientRectangle.Width - 1, pnlFilenameControl.ClientRectangle.Height - 1)
    End Sub

    Private Sub pnlFolderControls_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFolderControls.Paint
        e.Graphics.DrawRectangle(Drawing.Pens.DarkGray, pnlFolderControls.ClientRectangle.Left, pnlFolderControls.ClientRectangle.Top, pnlFolderControls.ClientRectangle.Width - 1, pnlFolderControls.ClientRectangle.Height - 1)
    End Sub

#End Region

#Region "Setup"

    ''' <summary>
    ''' Disables the remove button when there are no presets, then reads the screen DPI from a
    ''' temporary Graphics, which is disposed straight away.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        KnButtonRemove.Enabled = SortingPresetsController.SharedInstance.Presets.Length > 0

        Dim gfx As System.Drawing.Graphics = Me.CreateGraphics
        _dpi = gfx.DpiY
        gfx.Dispose()
    End Sub

    ''' <summary>
    ''' Saves every preset through the controller, re-enables the owner form if there is one, and
    ''' disposes this form.
    ''' </summary>
    Private Sub PresetEditorWindow_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SortingPresetsController.SharedInstance.Write()
        If Me.Owner IsNot Nothing Then
            Me.Owner.Enabled = True
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Gets the icons by creating an empty temp.m4p file, so IconExtractor can return the icon for
    ''' that extension, then deleting it; the folder icon comes from the local app data directory.
    ''' Any failure is swallowed, leaving the images Nothing.
    ''' </summary>
    Private Sub PresetEditorWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Get the folder and file icons
        Try
            Dim tempfile As New System.IO.FileStream(My.Computer.FileSystem.SpecialDirectories.Temp & "\temp.m4p", System.IO.FileMode.Create, System.IO.FileAccess.Write)
            tempfile.Close()
            Me._m4piconimage = IconExtractor.GetLargeIcon(New System.IO.FileInfo(My.Computer.FileSystem.SpecialDirectories.Temp & "\temp.m4p")).ToBitmap
            System.IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.Temp & "\temp.m4p")
            Me._foldericonimage = IconExtractor.GetLargeIcon(New System.IO.DirectoryInfo(Application.LocalUserAppDataPath)).ToBitmap
        Catch ex As Exception

        End Try

        ' Build the Sorting Presets list
        PresetList.DataSource = Me
        ' The list gets both data source and delegate before ReloadData, so the reload can ask
        ' this form for row counts and cell values.
        PresetList.TableDelegate = Me
        PresetList.CornerCell = New KNControls.KNLeopardCornerCell(False)
        Dim Headercell5 As New KNControls.KNLeopardStyleHeaderCell("Sorting Presets", False, False, System.Drawing.StringAlignment.Near)
        Headercell5.TextFont = Main._tableViewHeaderFont
        Dim column5 As New KNControls.KNTableColumn("title", New KNControls.KNTextCell(), Headercell5, Nothing)
        column5.UserResizable = False
        ' A single, non-resizable column filling the list's width.
        column5.Width = PresetList.Width
        PresetList.AddColumn(column5)
        PresetList.ReloadData()
        ' Selecting row 0 makes the editor open on the first preset.
        PresetList.SetSelectedRow(0)

        ' Build the Token Palette
        KnTableViewTokenPalette.DataSource = Me
        KnTableViewTokenPalette.TableDelegate = Me
        ' One token cell instance is shared by all three token columns; AllowsCopy lets its tokens
        ' be copied out of the palette.
        Dim token1 As New KNControls.KNTokenCell
        token1.AllowsCopy = True
        Dim column1 As New KNControls.KNTableColumn("col1", token1, Nothing, Nothing)
        column1.Width = 150
        ' Setting minimum and maximum to the width pins every palette column at a fixed size.
        column1.MaximumSize = column1.Width
        column1.MinimumSize = column1.Width
        column1.UserResizable = False
        KnTableViewTokenPalette.AddColumn(column1)

        ' Spacer columns have identifiers ObjectForRow does not handle, so they render as 20-pixel
        ' blank gaps between token columns.
        Dim spacer1 As New KNControls.KNTableColumn("spacer1", New KNControls.KNTextCell, Nothing, Nothing)
        spacer1.Width = 20
        spacer1.MinimumSize = spacer1.Width
        spacer1.MaximumSize = spacer1.Width
        spacer1.UserResizable = False
        KnTableViewTokenPalette.AddColumn(spacer1)

        Dim column2 As New KNControls.KNTableColumn("col2", token1, Nothing, Nothing)
        column2.Width = column1.Width
        column2.MaximumSize = column1.Width
        column2.MinimumSize = column1.Width
        column2.UserResizable = False
        KnTableViewTokenPalette.AddColumn(column2)

        Dim spacer2 As New KNControls.KNTableColumn("spacer2", New KNControls.KNTextCell, Nothing, Nothing)
        spacer2.Width = spacer1.Width
        spacer2.MinimumSize = spacer1.Width
        spacer2.MaximumSize = spacer1.Width
        spacer2.UserResizable = False
        KnTableViewTokenPalette.AddColumn(spacer2)

        Dim column3 As New KNControls.KNTableColumn("col3", token1, Nothing, Nothing)
        column3.Width = column1.Width
        column3.MaximumSize = column1.Width
        column3.MinimumSize = column1.Width
        column3.UserResizable = False
        KnTableViewTokenPalette.AddColumn(column3)

        ' Build the Filename display
        Me._fileNameSortingPresetField.SortingPresetDelegate = Me
        ' The filename field has no add or remove buttons, since a preset has exactly one filename
        ' descriptor; AllowDrop lets tokens be dropped on it.
        Me._fileNameSortingPresetField.DisplayButtons = False
        Me._fileNameSortingPresetField.Image = _m4piconimage
        Me._fileNameSortingPresetField.AllowDrop = True
    End Sub

    ''' <summary>
    ''' Rebuilds and lays out the folder fields for _selectedPreset, or shows only the "no presets"
    ''' panel when nothing is selected; it also resizes the form to fit.
    ''' </summary>
    Private Sub DisplayTokenFields()
        Dim controlTop As Integer = 10
        Dim leftMargin As Integer = 10
        ' A throwaway field is built only to read the default field height.
        Dim controlHeight As Integer = New KNPresetDescriptorField(Nothing).Height
        ' Leaves 18 pixels on the right in addition to the left margin.
        Dim controlWidth As Integer = pnlFolderControls.Width - (leftMargin + 18)

        Me.SuspendLayout()

        If _selectedPreset Is Nothing Then
            ' No preset is selected
            Me.Height = Math.Ceiling(2.6 * Me._dpi)

            pnlNoPresets.Visible = True
            pnlTokens.Visible = False
            pnlFileName.Visible = False
            pnlFolderControls.Visible = False
            Me.ResumeLayout()
            Return
        End If

        pnlTokens.Visible = True
        pnlNoPresets.Visible = False
        pnlFileName.Visible = True
        pnlFolderControls.Visible = True

        ' Only when the preset has no folders and no field exists yet is a single placeholder
        ' field made; it shows NoFolders mode so the user can add the first level from it.
        If _selectedPreset.FolderDescriptors.Length < 1 And _folderDescriptorFields.Length = 0 Then
            ' There are NO folders in this preset
            Dim field As New KNPresetDescriptorField(Me._foldericonimage)
            field.SortingPresetDelegate = Me
            field.Mode = KNPresetDescriptorField.PresetMode.NoFolders
            field.AllowDrop = True

            ReDim _folderDescriptorFields(0)
            _folderDescriptorFields(0) = field
        Else
            ' There are folders in this preset
            Dim requiredNumberOfFields As Integer = _selectedPreset.FolderDescriptors.Length

            ' Clear out any extra folders
            If _folderDescriptorFields.Length > requiredNumberOfFields Then
                ' Shrink case: every extra field is removed except index 0, which is kept and
                ' switched to NoFolders, so the panel never ends up with no fields. With 3 fields
                ' and 0 required, index 0 stays and indexes 1 and 2 are removed.
                Dim controlsToRemove As New System.Collections.ArrayList
                For i As Integer = requiredNumberOfFields To _folderDescriptorFields.Length - 1
                    If i = 0 Then
                        _folderDescriptorFields(i).Mode = KNPresetDescriptorField.PresetMode.NoFolders
                        Continue For
                    End If
                    controlsToRemove.Add(_folderDescriptorFields(i))
                Next

                If requiredNumberOfFields > 0 Then
                    ' ReDim takes an upper bound, so count - 1 keeps exactly
                    ' requiredNumberOfFields elements; for 0 required, upper bound 0 keeps the
                    ' placeholder.
                    ReDim Preserve _folderDescriptorFields(requiredNumberOfFields - 1)
                Else
                    ReDim Preserve _folderDescriptorFields(0)
                End If

                For Each field As KNPresetDescriptorField In controlsToRemove
                    ' Fields are taken off the panel only after the array has been trimmed.
                    pnlFolderControls.Controls.Remove(field)
                Next
                controlsToRemove.Clear()
            ElseIf _folderDescriptorFields.Length < requiredNumberOfFields Then
                ' Grow case: each new slot gets a new field holding the descriptor at that same
                ' index. Going from 1 to 3 fields adds index 1, then index 2.
                Do While _folderDescriptorFields.Length < requiredNumberOfFields
                    ReDim Preserve _folderDescriptorFields(UBound(_folderDescriptorFields) + 1)
                    Dim field As New KNPresetDescriptorField(Me._foldericonimage)
                    field.SortingPresetDelegate = Me
                    field.Descriptor = _selectedPreset.FolderDescriptors(UBound(_folderDescriptorFields))
                    field.AllowDrop = True
                    _folderDescriptorFields(UBound(_folderDescriptorFields)) = field
                Loop
            End If
        End If

        ' Layout the Sorting Preset fields
        For Each field As KNPresetDescriptorField In _folderDescriptorFields
            ' Every field's add button is disabled once the preset has five folder levels.
            field.AddEnabled = _selectedPreset.FolderDescriptors.Length < 5 ' We can have no more than five folders
            If _selectedPreset.FolderDescriptors.Length = 0 Then ' If there are no folders then we are in "No Folders" mode
                field.Mode = KNPresetDescriptorField.PresetMode.NoFolders
            Else
                field.Mode = KNPresetDescriptorField.PresetMode.DefaultMode
            End If

            ' Fields are stacked downwards one field height apart, each indented 10 pixels further
            ' and made 10 pixels narrower, so the first field is at left 10, the second at 20, the
            ' third at 30.
            field.Top = controlTop
            field.Left = leftMargin
            field.Width = controlWidth
            field.Height = controlHeight
            If _selectedPreset.FolderDescriptors.Length > 0 Then
                ' A field's array index equals its folder level, so it takes the descriptor at
                ' that index.
                field.Descriptor = _selectedPreset.FolderDescriptors(Array.IndexOf(_folderDescriptorFields, field))
                field.Invalidate()
            Else
                field.Descriptor = New System.Collections.ArrayList
            End If

            ' Fields kept from an earlier call are already on the panel; the check stops them
            ' being added twice.
            If Me.pnlFolderControls.Controls.Contains(field) = False Then
                pnlFolderControls.Controls.Add(field)
            End If
            pnlFolderControls.Invalidate()
            controlTop += controlHeight
            leftMargin += 10
            controlWidth -= 10
        Next

        ' Layout the Filename field
        Me._fileNameSortingPresetField.Left = leftMargin
        ' Uses leftMargin and controlWidth as the loop left them, so the filename field is
        ' indented one step past the deepest folder field; with two folder fields it sits at left
        ' 30.
        Me._fileNameSortingPresetField.Width = controlWidth
        Me._fileNameSortingPresetField.Top = 10
        If Me.pnlFilenameControl.Controls.Contains(Me._fileNameSortingPresetField) = False Then
            Me.pnlFilenameControl.Controls.Add(Me._fileNameSortingPresetField)
        End If

        ' Four inches at the current DPI plus one field height per folder field; at 96 DPI with
        ' two fields of height h this is 384 + 2h.
        Me.Height = Math.Ceiling(4 * _dpi) + (controlHeight * pnlFolderControls.Controls.Count)

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' For a preset with no folders, creates level 0 with an empty descriptor and switches the
    ''' clicked placeholder to default mode; otherwise inserts an empty level after the clicked
    ''' field's level. Both paths redraw.
    ''' </summary>
    Private Sub KnSortingPresetTokenDelegate_AddClicked(ByVal SortingPresetField As KNPresetDescriptorField) Implements KNSortingDescriptortDelegate.AddClicked

        If _selectedPreset.FolderDescriptors.Length = 0 Then
            _selectedPreset.SetFolderDescriptor(0, New System.Collections.ArrayList)
            SortingPresetField.Mode = KNPresetDescriptorField.PresetMode.DefaultMode
        Else
            _selectedPreset.AddFolderDescriptorAfterLevel(Array.IndexOf(_folderDescriptorFields, SortingPresetField), New System.Collections.ArrayList)
        End If
        DisplayTokenFields()
    End Sub

    Private Sub KnSortingPresetTokenDelegate_RemoveClicked(ByVal SortingPresetField As KNPresetDescriptorField) Implements KNSortingDescriptortDelegate.RemoveClicked
        ' Removing the only level leaves the field in place as the NoFolders placeholder; any
        ' other remove deletes the level at the field's index, and the redraw drops the surplus
        ' field.
        If Array.IndexOf(Me._folderDescriptorFields, SortingPresetField) = 0 And _selectedPreset.FolderDescriptors.Length = 1 Then
            _selectedPreset.RemoveFolderDescriptorAtLevel(0)
            SortingPresetField.Mode = KNPresetDescriptorField.PresetMode.NoFolders
        Else
            Me._selectedPreset.RemoveFolderDescriptorAtLevel(Array.IndexOf(Me._folderDescriptorFields, SortingPresetField))
        End If
        DisplayTokenFields()
    End Sub

    ''' <summary>
    ''' Routes a changed descriptor to FileNameDescriptor for the filename field, or to the folder
    ''' level matching the field's array index; no relayout is needed because the field count does
    ''' not change.
    ''' </summary>
    Private Sub KnSortingPresetTokenDelegate_DescriptorChanged(ByVal sortingPresetField As KNPresetDescriptorField, ByVal descriptor As System.Collections.ArrayList) Implements KNSortingDescriptortDelegate.DescriptorChanged
        If ReferenceEquals(_fileNameSortingPresetField, sortingPresetField) Then
            _selectedPreset.FileNameDescriptor = descriptor
        Else
            _selectedPreset.SetFolderDescriptor(Array.IndexOf(_folderDescriptorFields, sortingPresetField), descriptor)
        End If

    End Sub

    Private Sub pnlPreset_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlPreset.Paint
        ' Draws the right-hand divider only when the repaint area touches the last pixel column,
        ' and only over the repaint area's vertical span.
        If e.ClipRectangle.IntersectsWith(New Rectangle(pnlPreset.Width - 1, 0, 1, pnlPreset.Height)) Then
            e.Graphics.DrawLine(Drawing.Pens.DarkGray, pnlPreset.Width - 1, e.ClipRectangle.Y, pnlPreset.Width - 1, e.ClipRectangle.Y + e.ClipRectangle.Height)
        End If
    End Sub

    Private Sub pnlTokens_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTokens.Paint
        ' Draws the top divider only when the repaint area touches row 0, and only across its
        ' horizontal span.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, pnlTokens.Width, 1)) Then
            e.Graphics.DrawLine(Drawing.Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
    End Sub

#End Region

#Region "Button Delegate"

    Private Sub KnButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnButtonRemove.click

        ' Acts only with exactly one row selected; after removing, it reloads, moves the selection
        ' to the first row and disables the button once no presets remain.
        If PresetList.SelectedRows.Count = 1 Then
            SortingPresetsController.SharedInstance.RemovePreset(SortingPresetsController.SharedInstance.Presets(PresetList.SelectedRows(0)))
            PresetList.ReloadData()
            PresetList.ResetSelection()

            PresetList.SetSelectedRow(0)
            KnButtonRemove.Enabled = (SortingPresetsController.SharedInstance.Presets.Length > 0)
        End If


    End Sub

    Private Sub KnButtonAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnButtonAdd.click
        ' The name counts from the current total, so with 3 presets the new one is "New Sorting
        ' Preset 4"; it is then looked up by name to find the row to select and scroll to.
        Dim PresetName As String = "New Sorting Preset " & SortingPresetsController.SharedInstance.Presets.Length + 1
        SortingPresetsController.SharedInstance.AddPreset(New SortingPreset(PresetName))
        PresetList.ReloadData()
        PresetList.SetSelectedRow(Array.IndexOf(SortingPresetsController.SharedInstance.Presets, SortingPresetsController.SharedInstance.GetPreset(PresetName)))
        PresetList.ScrollToRow(Array.IndexOf(SortingPresetsController.SharedInstance.Presets, SortingPresetsController.SharedInstance.GetPreset(PresetName)))

        ' At least the preset just added now exists, so removing is possible again.
        KnButtonRemove.Enabled = True

    End Sub

#End Region


End Class
