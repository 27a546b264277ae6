' Edits one filter rule for tracks in a single row of controls: a key combo, a modifier combo
' whose entries depend on the key, and value inputs (text boxes, rating fields or a status combo)
' shown and placed to suit the modifier. Selecting a key rebuilds the modifier list, and setting
' its selection fires the modifier handler that lays out the value controls. Each user edit writes
' into the held rule and, through the rule delegate, reports the change, along with add and remove
' button clicks. The Rule setter raises a flag while it pushes a rule into the controls, so the
' change handlers neither overwrite the rule nor notify the delegate. When an iPod is supplied,
' its tracks feed autocomplete suggestions for the text keys.
Imports KNControls

Public Class KNRuleField

    ''' <summary>
    ''' The rule this row edits; change handlers write single parts into it, and the Rule getter
    ''' refreshes all of it from the controls.
    ''' </summary>
    Dim _myRule As New Rule
    Public Property Rule() As Rule
        Get

            ' Reading Rule copies the current control state back into _myRule and returns that
            ' same object, so every read has side effects on the held rule.
            _myRule.Key = cmbKey.SelectedIndex
            _myRule.Modifier = cmbModifier.SelectedIndex

            ' Which controls supply the values depends on the key; modifier 4 is "is between" in
            ' the number list, the only case that needs a second value.
            Select Case _myRule.Key
                Case Rule.RuleKey.kiTunesStatus
                    ' Status combo indexes 0, 1, 2 are stored as 1, 2, 3; e.g. picking "not in
                    ' iTunes library" (index 2) stores 3, and the setter maps it back the same
                    ' way.
                    Select Case cmbiTunes.SelectedIndex
                        Case 0
                            _myRule.Value(0) = 1
                        Case 1
                            _myRule.Value(0) = 2
                        Case 2
                            _myRule.Value(0) = 3
                    End Select

                Case Rule.RuleKey.kBitRate, Rule.RuleKey.kFileSize, Rule.RuleKey.kPlayCount, Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear

                    ' For "is between" both boxes are read; other modifiers read only txt1 and
                    ' leave Value(1) as it was.
                    Select Case _myRule.Modifier
                        Case 4
                            _myRule.Value(0) = txt1.Text
                            _myRule.Value(1) = txt2.Text
                        Case Else
                            _myRule.Value(0) = txt1.Text
                    End Select

                Case Rule.RuleKey.kRating
                    Select Case _myRule.Modifier
                        Case 4
                            _myRule.Value(0) = KnRatingField1.Rating
                            _myRule.Value(1) = KnRatingField2.Rating
                        Case Else
                            _myRule.Value(0) = KnRatingField1.Rating
                    End Select
                ' Text keys and Compilation fall here and store whatever txt1 holds.
                Case Else
                    _myRule.Value(0) = txt1.Text
            End Select


            Return _myRule
        End Get
        Set(ByVal value As Rule)
            ' The flag stays True for the whole push, so the SelectedIndexChanged, TextChanged and
            ' RatingChanged handlers fired by the assignments below leave _myRule alone and skip
            ' the delegate. A Nothing value only toggles the flag.
            _ruleIsBeingSet = True
            If Not value Is Nothing Then

                ' The key goes first because its handler rebuilds the modifier list; only then can
                ' the rule's modifier index be selected, whose handler lays out the value
                ' controls. Both handlers run before _myRule is replaced below, and an unchanged
                ' index fires no event, leaving the current layout.
                cmbKey.SelectedIndex = value.Key
                cmbModifier.SelectedIndex = value.Modifier

                ' The incoming object itself becomes the edited rule, so later edits in this row
                ' change the caller's instance.
                _myRule = value

                Select Case _myRule.Key


                    Case Rule.RuleKey.kiTunesStatus
                        ' CInt lets a value held as text, such as "2", still match.
                        Select Case CInt(_myRule.Value(0))
                            Case 1
                                cmbiTunes.SelectedIndex = 0
                            Case 2
                                cmbiTunes.SelectedIndex = 1
                            Case 3
                                cmbiTunes.SelectedIndex = 2
                        End Select

                    Case Rule.RuleKey.kBitRate, Rule.RuleKey.kFileSize, Rule.RuleKey.kPlayCount, Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear

                        Select Case _myRule.Modifier
                            Case 4
                                ' A Value of Nothing leaves the boxes as the key handler left
                                ' them, which is "0" for number keys.
                                If Not _myRule.Value Is Nothing Then
                                    txt1.Text = _myRule.Value(0)
                                    txt2.Text = _myRule.Value(1)
                                End If
                            Case Else
                                If Not _myRule.Value Is Nothing Then
                                    txt1.Text = _myRule.Value(0)
                                End If

                        End Select

                    Case Rule.RuleKey.kRating
                        Select Case _myRule.Modifier
                            Case 4
                                If Not _myRule.Value Is Nothing Then
                                    KnRatingField1.Rating = _myRule.Value(0)
                                    KnRatingField2.Rating = _myRule.Value(1)
                                End If

                            Case Else
                                If Not _myRule.Value(0) Is Nothing Then
                                    KnRatingField1.Rating = _myRule.Value(0)
                                End If
                        End Select

                    Case Else
                        If Not _myRule.Value Is Nothing Then
                            txt1.Text = _myRule.Value(0)
                        End If
                End Select
            End If
            _ruleIsBeingSet = False
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.PopulateElements()

        ' The rating layout places lblAnd and the second field from KnRatingField1.Width, so both
        ' fields share one width.
        KnRatingField1.Width = 73
        KnRatingField2.Width = 73
    End Sub

    ''' <summary>
    ''' The two buttons are shown or hidden together; the getter reports the add button's visibility
    ''' for the pair.
    ''' </summary>
    Public Property ShowButtons() As Boolean
        Get
            Return KNButtonAdd.Visible
        End Get
        Set(ByVal value As Boolean)
            KNButtonAdd.Visible = value
            KnButtonSubtract.Visible = value
        End Set
    End Property

    Public Property AddEnabled() As Boolean
        Get
            Return KNButtonAdd.Enabled
        End Get
        Set(ByVal value As Boolean)
            KNButtonAdd.Enabled = value
        End Set
    End Property

    Public Property SubtractEnabled() As Boolean
        Get
            Return KnButtonSubtract.Enabled
        End Get
        Set(ByVal value As Boolean)
            KnButtonSubtract.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Listener told of rule edits and add or remove clicks; every call site checks for Nothing, so
    ''' a row without a delegate still works on its own.
    ''' </summary>
    Dim myDelegate As KNRuleDelegate
    Public Property RuleDelegate() As KNRuleDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal value As KNRuleDelegate)
            myDelegate = value
        End Set
    End Property

    ''' <summary>
    ''' True only while the Rule setter runs; the change handlers test it before touching _myRule or
    ''' the delegate.
    ''' </summary>
    Dim _ruleIsBeingSet As Boolean = False
    Dim _iPod As PUCore.iPod
    Public Property iPod() As PUCore.iPod
        Get
            Return _iPod
        End Get
        Set(ByVal value As PUCore.iPod)
            ' A new iPod rebuilds the suggestions for the current key at once; Nothing leaves
            ' txt1's list in place, because SetAutoCompleteSource exits early.
            _iPod = value
            SetAutoCompleteSource()
        End Set
    End Property

    Private Sub cmbKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKey.SelectedIndexChanged

        ' Clearing the boxes fires their TextChanged handlers, which outside the setter store
        ' empty values and notify the delegate before the new key is recorded.
        txt1.Text = Nothing
        txt2.Text = Nothing

        ' Each key group installs its own modifier list, and the builder's selection fires
        ' cmbModifier_SelectedIndexChanged to lay out the value controls. Rating shares the number
        ' modifiers, but its layout uses the rating fields.
        Select Case cmbKey.SelectedIndex

            Case Rule.RuleKey.kAlbum, Rule.RuleKey.kArtist, Rule.RuleKey.kComposer, Rule.RuleKey.kGenre, Rule.RuleKey.kTitle, Rule.RuleKey.kKind
                StringModifier()

            Case Rule.RuleKey.kBitRate, Rule.RuleKey.kFileSize, Rule.RuleKey.kPlayCount, Rule.RuleKey.kRating, Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear
                NumberModifier()
                ' An empty number is 0, as the boxes make it when they lose the focus.
                txt1.Text = "0"
                txt2.Text = "0"

            Case Rule.RuleKey.kCompilation
                BooleanModifier()

            Case Rule.RuleKey.kiTunesStatus
                iTunesStatusModifier()

        End Select

        ' Only user-driven changes are recorded and reported; passing Me.Rule runs the getter,
        ' which first syncs every value from the controls.
        If Not _ruleIsBeingSet Then
            _myRule.Key = cmbKey.SelectedIndex
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    Private Sub cmbModifier_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModifier.SelectedIndexChanged

        ' Everything is hidden first, and each key case below shows only what it needs, so any
        ' control a case leaves out stays hidden.
        txt1.Visible = False
        txt2.Visible = False
        cmbiTunes.Visible = False
        KnRatingField1.Visible = False
        KnRatingField2.Visible = False

        lblAnd.Visible = False
        lblUnits.Visible = False

        KnRatingField1.Visible = False
        KnRatingField2.Visible = False

        ' Refreshed here because this handler follows every key change, so suggestions always
        ' match the selected key.
        SetAutoCompleteSource()

        Select Case cmbKey.SelectedIndex

            Case Rule.RuleKey.kAlbum, Rule.RuleKey.kArtist, Rule.RuleKey.kComposer, Rule.RuleKey.kGenre, Rule.RuleKey.kTitle, Rule.RuleKey.kKind
                ' Text keys use one wide box with no units label.
                txt1.Width = 218
                txt1.Visible = True

            Case Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear
                txt1.Width = txt2.Width
                txt1.Visible = True
                Select Case cmbModifier.SelectedIndex
                    Case 4  'between
                        ' Centres lblAnd on the box and nudges it down one pixel; e.g. Top 3, box
                        ' height 20, label height 13 gives 3 + (10 - 6.5) + 1 = 7.5, rounded when
                        ' stored in the integer Top.
                        lblAnd.Top = txt1.Top + ((txt1.Height / 2) - (lblAnd.Height / 2)) + 1
                        lblAnd.Left = txt1.Left + txt1.Width + 6
                        lblAnd.Visible = True
                        txt2.Top = txt1.Top
                        ' Controls are chained left to right with 6-pixel gaps: txt1, "and", txt2,
                        ' then the units label after whichever box is last.
                        txt2.Left = lblAnd.Left + lblAnd.Width + 6
                        txt2.Visible = True
                        lblUnits.Left = txt2.Left + txt2.Width + 6
                    Case Else
                        lblUnits.Left = txt1.Left + txt1.Width + 6
                End Select

            Case Rule.RuleKey.kPlayCount
                txt1.Width = txt2.Width
                txt1.Visible = True
                ' Units text and height are set per key; Track Number and Year leave the label
                ' hidden.
                lblUnits.Text = "times"
                lblUnits.Top = txt1.Top + ((txt1.Height / 2) - (lblUnits.Height / 2)) + 1
                Select Case cmbModifier.SelectedIndex
                    Case 4  'between
                        txt1.Width = txt2.Width
                        lblAnd.Top = txt1.Top + ((txt1.Height / 2) - (lblAnd.Height / 2)) + 1
                        lblAnd.Left = txt1.Left + txt1.Width + 6
                        lblAnd.Visible = True
                        txt2.Top = txt1.Top
                        txt2.Left = lblAnd.Left + lblAnd.Width + 6
                        txt2.Visible = True
                        lblUnits.Left = txt2.Left + txt2.Width + 6
                    Case Else
                        lblUnits.Left = txt1.Left + txt1.Width + 6
                End Select
                lblUnits.Visible = True


            Case Rule.RuleKey.kFileSize
                txt1.Width = txt2.Width
                txt1.Visible = True
                lblUnits.Text = "MB"
                lblUnits.Top = txt1.Top + ((txt1.Height / 2) - (lblUnits.Height / 2)) + 1
                Select Case cmbModifier.SelectedIndex
                    Case 4  'between
                        txt1.Width = txt2.Width
                        lblAnd.Top = txt1.Top + ((txt1.Height / 2) - (lblAnd.Height / 2)) + 1
                        lblAnd.Left = txt1.Left + txt1.Width + 6
                        lblAnd.Visible = True
                        txt2.Top = txt1.Top
                        txt2.Left = lblAnd.Left + lblAnd.Width + 6
                        txt2.Visible = True
                        lblUnits.Left = txt2.Left + txt2.Width + 6
                    Case Else
                        lblUnits.Left = txt1.Left + txt1.Width + 6
                End Select
                lblUnits.Visible = True

            Case Rule.RuleKey.kBitRate
                txt1.Width = txt2.Width
                txt1.Visible = True
                lblUnits.Text = "Kbps"
                lblUnits.Top = txt1.Top + ((txt1.Height / 2) - (lblUnits.Height / 2)) + 1

                Select Case cmbModifier.SelectedIndex
                    Case 4  'between
                        txt1.Width = txt2.Width
                        lblAnd.Top = txt1.Top + ((txt1.Height / 2) - (lblAnd.Height / 2)) + 1
                        lblAnd.Left = txt1.Left + txt1.Width + 6
                        lblAnd.Visible = True
                        txt2.Top = txt1.Top
                        txt2.Left = lblAnd.Left + lblAnd.Width + 6
                        txt2.Visible = True
                        lblUnits.Left = txt2.Left + txt2.Width + 6
                    Case Else
                        lblUnits.Left = txt1.Left + txt1.Width + 6
                End Select
                lblUnits.Visible = True

            Case Rule.RuleKey.kRating
                ' Rating fields sit right of the modifier combo on its top line, with no units
                ' label.
                KnRatingField1.Top = cmbModifier.Top
                KnRatingField1.Left = cmbModifier.Left + cmbModifier.Width + 6
                KnRatingField1.Visible = True
                Select Case cmbModifier.SelectedIndex
                    Case 4  'between
                        lblAnd.Top = KnRatingField1.Top + ((KnRatingField1.Height / 2) - (lblAnd.Height / 2)) + 1
                        lblAnd.Left = KnRatingField1.Left + KnRatingField1.Width + 6
                        lblAnd.Visible = True
                        KnRatingField2.Top = KnRatingField1.Top
                        KnRatingField2.Left = lblAnd.Left + lblAnd.Width + 6
                        KnRatingField2.Visible = True
                End Select

            ' Compilation is carried entirely by its true/false modifier, so no value control is
            ' shown.
            Case Rule.RuleKey.kCompilation

            Case Rule.RuleKey.kiTunesStatus
                ' The status list is rebuilt each time the modifier changes under this key.
                PopulateiTunesStatus()
                cmbiTunes.Left = cmbModifier.Left + cmbModifier.Width + 5
                cmbiTunes.Top = cmbModifier.Top
                cmbiTunes.Visible = True

        End Select

        ' During the setter the rule already carries this modifier, so only user changes are
        ' recorded.
        If Not _ruleIsBeingSet Then
            _myRule.Modifier = cmbModifier.SelectedIndex
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    ''' <summary>
    ''' Same 0, 1, 2 to 1, 2, 3 mapping as the Rule getter. It has no flag check and no delegate
    ''' call, so a listener sees the new status the next time Rule is read.
    ''' </summary>
    Private Sub cmbiTunes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbiTunes.SelectedIndexChanged
        Select Case cmbiTunes.SelectedIndex
            Case 0
                _myRule.Value(0) = 1
            Case 1
                _myRule.Value(0) = 2
            Case 2
                _myRule.Value(0) = 3
        End Select


    End Sub

    Private Sub SetAutoCompleteSource()

        ' Without an iPod there is nothing to suggest, and txt1 keeps whatever list it already
        ' has.
        If _iPod Is Nothing Then Exit Sub
        Dim myAutoCompleteSource As Windows.Forms.AutoCompleteStringCollection

        myAutoCompleteSource = New Windows.Forms.AutoCompleteStringCollection

        ' Each call rebuilds the chosen list by scanning every track; non-text keys get Nothing,
        ' so number boxes offer no suggestions.
        Select Case cmbKey.SelectedIndex
            Case Rule.RuleKey.kAlbum
                myAutoCompleteSource = Me.AutoCompleteAlbumtList
            Case Rule.RuleKey.kArtist
                myAutoCompleteSource = Me.AutoCompleteArtistList
            Case Rule.RuleKey.kComposer
                myAutoCompleteSource = Me.AutoCompleteComposerList
            Case Rule.RuleKey.kGenre
                myAutoCompleteSource = Me.AutoCompleteGenereList
            Case Rule.RuleKey.kKind
                myAutoCompleteSource = Me.AutoCompleteKindList
            Case Rule.RuleKey.kTitle
                myAutoCompleteSource = Me.AutoCompleteTitleList
            Case Else
                myAutoCompleteSource = Nothing
        End Select

        txt1.AutoCompleteCustomSource = myAutoCompleteSource

    End Sub

    ''' <summary>
    ''' Populates combo box with values of enum. Called in constructor.
    ''' </summary>
    Private Sub PopulateElements()

        ' Item order must match Rule.RuleKey, because the selected index is stored straight into
        ' Rule.Key and compared with RuleKey members; an item out of place shifts every key after
        ' it.
        With cmbKey.Items
            .Add("Album")
            .Add("Artist")
            .Add("Bitrate")
            .Add("Compilation")
            .Add("Composer")
            .Add("Filesize")
            .Add("Genre")
            .Add("iTunes Status")
            .Add("Kind")
            .Add("Playcount")
            .Add("Rating")
            .Add("Title")
            .Add("Track Number")
            .Add("Year")
        End With

        ' Selecting an index fires cmbKey_SelectedIndexChanged, which builds the modifier list and
        ' lays out the value controls, so the row is complete when the constructor returns. The
        ' delegate is still Nothing here, so nothing is reported.
        If cmbKey.SelectedIndex = -1 And _myRule.Key = Rule.RuleKey.kAlbum Then
            cmbKey.SelectedIndex = Rule.RuleKey.kAlbum
        Else
            cmbKey.SelectedIndex = _myRule.Key
        End If

    End Sub

    Private Sub StringModifier()
        ' Clearing the items leaves no selection, so the check below picks the first modifier; the
        ' Rule setter selects the rule's own modifier once this list exists.
        cmbModifier.Items.Clear()
        With cmbModifier.Items
            .Add("contains")
            .Add("doesn't contain")
            .Add("is")
            .Add("isn't")
            .Add("begins with")
            .Add("ends with")
        End With

        If cmbModifier.SelectedIndex = -1 Then
            cmbModifier.SelectedIndex = 0
        Else
            cmbModifier.SelectedIndex = _myRule.Modifier
        End If

    End Sub

    Private Sub NumberModifier()
        cmbModifier.Items.Clear()
        With cmbModifier.Items
            .Add("is")
            .Add("isn't")
            .Add("is more than")
            .Add("is less than")
            ' Index 4 is the value the getter, setter and layout code test for to use a second
            ' value.
            .Add("is between")
        End With

        If cmbModifier.SelectedIndex = -1 Then
            cmbModifier.SelectedIndex = 0
        Else
            cmbModifier.SelectedIndex = _myRule.Modifier
        End If
    End Sub


    Private Sub BooleanModifier()
        ' These two entries hold the whole Compilation condition; no value is typed.
        cmbModifier.Items.Clear()
        With cmbModifier.Items
            .Add("is true")
            .Add("is false")
        End With

        If cmbModifier.SelectedIndex = -1 Then
            cmbModifier.SelectedIndex = 0
        Else
            cmbModifier.SelectedIndex = _myRule.Modifier
        End If
    End Sub

    Private Sub iTunesStatusModifier()
        cmbModifier.Items.Clear()
        With cmbModifier.Items
            .Add("is")
            .Add("isn't")
        End With

        If cmbModifier.SelectedIndex = -1 Then
            cmbModifier.SelectedIndex = 0
        Else
        End If
    End Sub

    ''' <summary>
    ''' The three entries line up with the 1, 2, 3 values the getter stores for indexes 0, 1, 2.
    ''' </summary>
    Private Sub PopulateiTunesStatus()
        cmbiTunes.Items.Clear()
        With cmbiTunes.Items
            .Add("in iTunes library")
            .Add("a similar track in iTunes library")
            .Add("not in iTunes library")
        End With

        If cmbiTunes.SelectedIndex = -1 Then
            cmbiTunes.SelectedIndex = 0

        Else
            ' With a selection already present, the stored value is matched against
            ' iTunesController.TrackComparisonResult members to choose the entry; a value matching
            ' none leaves the selection as it is.
            Select Case _myRule.Value(0)

                Case iTunesController.TrackComparisonResult.kTrackFound
                    cmbiTunes.SelectedIndex = 0

                Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                    cmbiTunes.SelectedIndex = 1

                Case iTunesController.TrackComparisonResult.kTrackNotFound
                    cmbiTunes.SelectedIndex = 2

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Number keys need a numeric box: assigning the text to a Double throws on anything
    ''' non-numeric, such as "12a" or "", and the catch writes "0", which fires TextChanged and
    ''' stores "0" in the rule. Text such as "128" stays as typed. The key is read from _myRule, not
    ''' the combo.
    ''' </summary>
    Private Sub txt1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.LostFocus
        Select Case _myRule.Key
            Case Rule.RuleKey.kBitRate, Rule.RuleKey.kFileSize, Rule.RuleKey.kPlayCount, Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear

                Dim myDbl As Double
                Try
                    myDbl = txt1.Text
                Catch myex As Exception
                    txt1.Text = "0"
                End Try

        End Select
    End Sub


    ''' <summary>
    ''' Each keystroke stores the raw text, not a number, as the first value and reports it;
    ''' replacing bad text with "0" waits for LostFocus.
    ''' </summary>
    Private Sub txt1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.TextChanged
        If Not _ruleIsBeingSet Then
            _myRule.Value(0) = txt1.Text
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    ''' <summary>
    ''' Same check as txt1_LostFocus, for the second value of "is between".
    ''' </summary>
    Private Sub txt2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt2.LostFocus
        Select Case _myRule.Key
            Case Rule.RuleKey.kBitRate, Rule.RuleKey.kFileSize, Rule.RuleKey.kPlayCount, Rule.RuleKey.kTrackNumber, Rule.RuleKey.kYear

                Dim myDbl As Double
                Try
                    myDbl = txt2.Text
                Catch myex As Exception
                    txt2.Text = "0"
                End Try

        End Select
    End Sub

    Private Sub txt2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt2.TextChanged
        If Not _ruleIsBeingSet Then
            ' txt2 always feeds the second value, which only "is between" reads.
            _myRule.Value(1) = txt2.Text
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    Private Sub KnButtonSubtract_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnButtonSubtract.click
        ' The row does not remove itself; the delegate receives this row and decides what removal
        ' means.
        If Not myDelegate Is Nothing Then myDelegate.RemoveClicked(Me)
    End Sub

    Private Sub KNButtonAdd_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KNButtonAdd.click
        If Not myDelegate Is Nothing Then myDelegate.AddClicked(Me)

    End Sub

    ''' <summary>
    ''' The first field feeds Value(0); the second, shown only for "is between", feeds Value(1).
    ''' </summary>
    Private Sub KnRatingField1_RatingChanged() Handles KnRatingField1.RatingChanged
        If Not _ruleIsBeingSet Then
            _myRule.Value(0) = KnRatingField1.Rating
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    Private Sub KnRatingField2_RatingChanged() Handles KnRatingField2.RatingChanged
        If Not _ruleIsBeingSet Then
            _myRule.Value(1) = KnRatingField2.Rating
            If Not myDelegate Is Nothing Then myDelegate.DescriptorChanged(Me, Me.Rule)
        End If
    End Sub

    ''' <summary>
    ''' Returns an auto complete collection of all the albums in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteAlbumtList() As Windows.Forms.AutoCompleteStringCollection
        Get


            ' Walks every track and keeps each non-Nothing album once via the Contains check; with
            ' no iPod it returns Nothing, which clears txt1's suggestions.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks

                    If Not myTrack.Album Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Album) Then myAutoCompleteSource.Add(myTrack.Album)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an auto complete collection of all the artists in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteArtistList() As Windows.Forms.AutoCompleteStringCollection
        Get
            ' Same scan as the album list, over each track's Artist.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks
                    If Not myTrack.Artist Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Artist) Then myAutoCompleteSource.Add(myTrack.Artist)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an auto complete collection of all the composers in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteComposerList() As Windows.Forms.AutoCompleteStringCollection
        Get
            ' Same scan as the album list, over each track's Composer.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks
                    If Not myTrack.Composer Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Composer) Then myAutoCompleteSource.Add(myTrack.Composer)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an auto complete collection of all the genres in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteGenereList() As Windows.Forms.AutoCompleteStringCollection
        Get
            ' Same scan as the album list, over each track's Genre.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks
                    If Not myTrack.Genre Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Genre) Then myAutoCompleteSource.Add(myTrack.Genre)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an auto complete collection of all the kind in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteKindList() As Windows.Forms.AutoCompleteStringCollection
        Get
            ' Kind suggestions come from each track's Type value.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks
                    If Not myTrack.Type Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Type) Then myAutoCompleteSource.Add(myTrack.Type)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns an auto complete collection of all the Titles in the iPod.
    ''' </summary>
    Private ReadOnly Property AutoCompleteTitleList() As Windows.Forms.AutoCompleteStringCollection
        Get
            ' Same scan as the album list, over each track's Title.
            If Not _iPod Is Nothing Then
                Dim myAutoCompleteSource As New Windows.Forms.AutoCompleteStringCollection
                For Each myTrack As PUCore.Track In _iPod.Tracks
                    If Not myTrack.Title Is Nothing Then
                        If Not myAutoCompleteSource.Contains(myTrack.Title) Then myAutoCompleteSource.Add(myTrack.Title)
                    End If
                Next
                Return myAutoCompleteSource
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Load does nothing; all setup happens in the constructor.
    ''' </summary>
    Private Sub KNRuleField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
