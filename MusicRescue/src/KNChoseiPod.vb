' Lets the user pick an iPod model in two steps: a family combo, then a colour or edition combo
' listing the exact iPodType values of that family. Choosing a family rebuilds the colour list and
' selects its first entry, and that colour selection stores the chosen iPodType and raises
' SelectediPodChanged. Assigning SelectediPod from code runs the path in reverse: it maps the
' value to a family index, then finds the matching colour entry, while _isBeingSet suppresses the
' default colour pick and the change event. The index constants tie the family combo's item order
' to the setter and to both handlers, so all of them must be kept in step. iPodComboItem pairs a
' type with the label shown in the colour list.
Option Strict On
Option Explicit On
Option Infer Off

Imports PUCore.PUCoreConstants

''' <summary>
''' Holds two combo boxes, cmbType for the family and cmbColour for the variant, and keeps
''' _selectediPod in step with them. Only cmbColour's handler raises SelectediPodChanged, and it
''' stays silent while the property setter is running.
''' </summary>
Public Class KNChoseiPod

#Region "Instance variables"

    ''' <summary>
    ''' Last chosen model. Both the setter and cmbColour_SelectedIndexChanged write it, and the
    ''' getter returns it unchanged.
    ''' </summary>
    Private _selectediPod As iPodType

    ''' <summary>
    ''' True only while the SelectediPod setter is moving the combos. Both handlers check it, so a
    ''' programmatic assignment neither falls back to the first colour nor raises
    ''' SelectediPodChanged.
    ''' </summary>
    Private _isBeingSet As Boolean = False

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Handlers receive the newly chosen type. This is kiPodTypeUnknown when the family combo is on
    ''' Automatic.
    ''' </summary>
    Public Delegate Sub SelectediPodChangedEventHandler(ByVal TheiPodSelected As iPodType)

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised from cmbColour_SelectedIndexChanged when the user changes family or colour, and also
    ''' during construction and Automatic(). It is not raised by assigning SelectediPod.
    ''' </summary>
    Public Event SelectediPodChanged As SelectediPodChangedEventHandler

#End Region

#Region "Control index constants"

    ''' <summary>
    ''' Each constant is the position of a family in cmbType and must equal the order of the Add
    ''' calls in the constructor. For example, "Classic" is the eighth item added, so it sits at
    ''' index 7. Changing the order there without changing these constants would make the setter and
    ''' the colour lists point at the wrong family.
    ''' </summary>
    Private Const kAutoTypeIndex As Integer = 0
    Private Const kType1stGenIndex As Integer = 1
    Private Const kType2ndGenIndex As Integer = 2
    Private Const kType3rdGenIndex As Integer = 3
    Private Const kType4thGenIndex As Integer = 4
    Private Const kType4thGenColorIndex As Integer = 5
    Private Const kType5thGenIndex As Integer = 6
    Private Const kTypeClassicIndex As Integer = 7
    Private Const kTypeMiniIndex As Integer = 8
    Private Const kType1stGenNanoIndex As Integer = 9
    Private Const kType2ndGenNanoIndex As Integer = 10
    Private Const kType3rdGenNanoIndex As Integer = 11
    Private Const kType4thGenNanoIndex As Integer = 12
    Private Const kType5thGenNanoIndex As Integer = 13
    Private Const kType6thGenNanoIndex As Integer = 14
    Private Const kType1stGenShuffleIndex As Integer = 15
    Private Const kType2ndGenShuffleIndex As Integer = 16
    Private Const kType3rdGenShuffleIndex As Integer = 17
    Private Const kType4thGenShuffleIndex As Integer = 18
    Private Const kTypeTouchIndex As Integer = 19
    Private Const kTypeiPhoneIndex As Integer = 20

#End Region

#Region "Constructors + destructors"

    ''' <summary>
    ''' The 21 items are added in exactly the order of the index constants above, from "Automatic"
    ''' at 0 to "iPhone" at 20.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim theItems As Windows.Forms.ComboBox.ObjectCollection = cmbType.Items
        theItems.Add("Automatic")

        theItems.Add("1st Generation")
        theItems.Add("2nd Generation")
        theItems.Add("3rd Generation")
        theItems.Add("4th Generation")
        theItems.Add("4th Generation (Colour Screen)")
        theItems.Add("5th Generation (Video)")
        theItems.Add("Classic")
        theItems.Add("Mini")

        theItems.Add("1st Generation Nano")
        theItems.Add("2nd Generation Nano")
        theItems.Add("3rd Generation Nano")
        theItems.Add("4th Generation Nano")
        theItems.Add("5th Generation Nano")
        theItems.Add("6th Generation Nano")

        theItems.Add("1st Generation Shuffle")
        theItems.Add("2nd Generation Shuffle")
        theItems.Add("3rd Generation Shuffle")
        theItems.Add("4th Generation Shuffle")

        theItems.Add("Touch")
        theItems.Add("iPhone")

        ' Setting index 0 on the freshly filled list counts as a selection change, so
        ' cmbType_SelectedIndexChanged runs. It fills cmbColour with "Automatic", selects it and
        ' disables the colour combo. The colour handler then sets _selectediPod to
        ' kiPodTypeUnknown and raises the event once.
        cmbType.SelectedIndex = 0
    End Sub

#End Region

#Region "Accessors"

    ''' <summary>
    ''' The getter returns the stored value. The setter moves both combos to show the value without
    ''' raising SelectediPodChanged.
    ''' </summary>
    Public Property SelectediPod() As iPodType
        Get
            Return _selectediPod
        End Get
        Set(ByVal value As iPodType)
            ' Must be set before cmbType.SelectedIndex changes below, because that assignment can
            ' run cmbType_SelectedIndexChanged synchronously. If it ran without the flag, it would
            ' select colour 0 and raise an event for the wrong variant.
            _isBeingSet = True
            _selectediPod = value

            ' Groups every colour and edition variant of a family onto the single family index.
            ' For example, kiPodTypeNano3GBlue maps to index 11, "3rd Generation Nano". If the
            ' index differs from the current one, the colour list is rebuilt for that family.
            Select Case _selectediPod
                Case iPodType.kiPodTypeUnknown
                    cmbType.SelectedIndex = kAutoTypeIndex

                Case iPodType.kiPodType1G
                    cmbType.SelectedIndex = kType1stGenIndex

                Case iPodType.kiPodType2G
                    cmbType.SelectedIndex = kType2ndGenIndex

                Case iPodType.kiPodType3G
                    cmbType.SelectedIndex = kType3rdGenIndex

                ' U2 editions share the plain family entry. The exact variant is picked out
                ' afterwards in the colour loop.
                Case iPodType.kiPodType4G, iPodType.kiPodType4GU2
                    cmbType.SelectedIndex = kType4thGenIndex

                Case iPodType.kiPodType4GColour, iPodType.kiPodType4GColourU2
                    cmbType.SelectedIndex = kType4thGenColorIndex

                Case iPodType.kiPodType5GBlack, iPodType.kiPodType5GWhite, iPodType.kiPodType5GU2
                    cmbType.SelectedIndex = kType5thGenIndex

                Case iPodType.kiPodTypeClassicBlack, iPodType.kiPodTypeClassicSilver
                    cmbType.SelectedIndex = kTypeClassicIndex

                Case iPodType.kiPodTypeMiniSilver, iPodType.kiPodTypeMiniGold, iPodType.kiPodTypeMiniBlue, iPodType.kiPodTypeMiniGreen, iPodType.kiPodTypeMiniPink
                    cmbType.SelectedIndex = kTypeMiniIndex

                Case iPodType.kiPodTypeNano1GBlack, iPodType.kiPodTypeNano1GWhite
                    cmbType.SelectedIndex = kType1stGenNanoIndex

                Case iPodType.kiPodTypeNano2GSilver, iPodType.kiPodTypeNano2GBlack, iPodType.kiPodTypeNano2GBlue, _
                        iPodType.kiPodTypeNano2GGreen, iPodType.kiPodTypeNano2GPink, iPodType.kiPodTypeNano2GRed
                    cmbType.SelectedIndex = kType2ndGenNanoIndex

                Case iPodType.kiPodTypeNano3GSilver, iPodType.kiPodTypeNano3GBlue, iPodType.kiPodTypeNano3GBlack, iPodType.kiPodTypeNano3GGreen, _
                        iPodType.kiPodTypeNano3GRed, iPodType.kiPodTypeNano3GPink
                    cmbType.SelectedIndex = kType3rdGenNanoIndex

                Case iPodType.kiPodTypeNano4GSilver, iPodType.kiPodTypeNano4GBlack, iPodType.kiPodTypeNano4GPurple, iPodType.kiPodTypeNano4GBlue, _
                        iPodType.kiPodTypeNano4GGreen, iPodType.kiPodTypeNano4GYellow, iPodType.kiPodTypeNano4GOrange, iPodType.kiPodTypeNano4GRed, iPodType.kiPodTypeNano4GPink
                    cmbType.SelectedIndex = kType4thGenNanoIndex

                Case iPodType.kiPodTypeShuffle1G
                    cmbType.SelectedIndex = kType1stGenShuffleIndex

                ' The 2.5 generation Shuffle variants are listed under the 2nd generation family.
                ' They appear in that family's colour list too, so the loop below still finds
                ' them.
                Case iPodType.kiPodTypeShuffle2GSilver, iPodType.kiPodTypeShuffle2GBlue, iPodType.kiPodTypeShuffle2GGreen, iPodType.kiPodTypeShuffle2GOrange, iPodType.kiPodTypeShuffle2GPink, _
                        iPodType.kiPodTypeShuffle25GPurple, iPodType.kiPodTypeShuffle25GRed
                    cmbType.SelectedIndex = kType2ndGenShuffleIndex

                Case iPodType.kiPodTypeTouch
                    cmbType.SelectedIndex = kTypeTouchIndex

                Case iPodType.kiPodTypeiPhone
                    cmbType.SelectedIndex = kTypeiPhoneIndex

                Case iPodType.kiPodTypeShuffle3GSilver, iPodType.kiPodTypeShuffle3GBlack, iPodType.kiPodTypeShuffle3GBlue, iPodType.kiPodTypeShuffle3GGreen, iPodType.kiPodTypeShuffle3GPink, iPodType.kiPodTypeShuffle3GPolishedSteel
                    cmbType.SelectedIndex = kType3rdGenShuffleIndex

                Case iPodType.kiPodTypeShuffle4GSilver, iPodType.kiPodTypeShuffle4GBlue, iPodType.kiPodTypeShuffle4GGreen, iPodType.kiPodTypeShuffle4GOrange, iPodType.kiPodTypeShuffle4GPink
                    cmbType.SelectedIndex = kType4thGenShuffleIndex

                Case iPodType.kiPodTypeNano5GBlack, iPodType.kiPodTypeNano5GSilver, iPodType.kiPodTypeNano5GPurple, iPodType.kiPodTypeNano5GBlue, iPodType.kiPodTypeNano5GGreen, iPodType.kiPodTypeNano5GYellow, _
                 iPodType.kiPodTypeNano5GOrange, iPodType.kiPodTypeNano5GRed, iPodType.kiPodTypeNano5GPink
                    cmbType.SelectedIndex = kType5thGenNanoIndex

                Case iPodType.kiPodTypeNano6GSilver, iPodType.kiPodTypeNano6GGraphite, iPodType.kiPodTypeNano6GBlue, iPodType.kiPodTypeNano6GGreen, iPodType.kiPodTypeNano6GOrange, iPodType.kiPodTypeNano6GPink, iPodType.kiPodTypeNano6GRed
                    cmbType.SelectedIndex = kType6thGenNanoIndex
                ' Any type not listed falls back to Automatic in the combo. _selectediPod still
                ' keeps the value assigned, so the getter returns that value rather than
                ' kiPodTypeUnknown.
                Case Else
                    cmbType.SelectedIndex = kAutoTypeIndex
            End Select

            ' Selects the colour entry whose type equals the new value. If the family index did
            ' not change, the list was not rebuilt, but it already belongs to the same family, so
            ' the match still works. For Automatic the only item is a plain String, so nothing
            ' matches and the existing selection stays.
            For Each theItem As Object In cmbColour.Items
                ' The TypeOf check skips the "Automatic" string entry before the cast.
                If TypeOf theItem Is iPodComboItem AndAlso DirectCast(theItem, iPodComboItem).iPodType = _selectediPod Then
                    cmbColour.SelectedIndex = cmbColour.Items.IndexOf(theItem)
                    Exit For

                End If
            Next

            ' Cleared only after both combos are positioned. The colour change made in the loop
            ' has already reached cmbColour_SelectedIndexChanged and been ignored there.
            _isBeingSet = False
        End Set
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Moves the family combo back to Automatic. If it was already at index 0, no handler runs and
    ''' no event is raised. Otherwise the colour list becomes "Automatic" and SelectediPodChanged
    ''' fires with kiPodTypeUnknown.
    ''' </summary>
    Public Sub Automatic()
        cmbType.SelectedIndex = 0
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Rebuilds the colour list whenever the family changes. It runs for user picks, for the
    ''' constructor, for Automatic() and for the setter, so it relies on _isBeingSet to tell these
    ''' cases apart.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbType.SelectedIndexChanged
        ' The old family's variants are removed first, so the list only ever holds entries for the
        ' current family.
        cmbColour.Items.Clear()

        ' Each case adds one iPodComboItem per variant the setter maps to this family, labelled by
        ' colour or edition. The first item added becomes the default when the user picks the
        ' family. For example, choosing "5th Generation (Video)" defaults to kiPodType5GWhite.
        Select Case cmbType.SelectedIndex
            Case kAutoTypeIndex
                cmbColour.Items.Add("Automatic")

            Case kType1stGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType1G, "White"))

            Case kType2ndGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType2G, "White"))

            Case kType3rdGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType3G, "White"))

            Case kType4thGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType4G, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType4GU2, "U2 Edition"))

            Case kType4thGenColorIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType4GColour, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType4GColourU2, "U2 Edition"))

            Case kType5thGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType5GWhite, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType5GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodType5GU2, "U2 Edition"))

            Case kTypeClassicIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeClassicSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeClassicBlack, "Black"))

            Case kTypeMiniIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeMiniSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeMiniBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeMiniGold, "Gold"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeMiniGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeMiniPink, "Pink"))

            Case kType1stGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano1GWhite, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano1GBlack, "Black"))

            Case kType2ndGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano2GRed, "Red"))

            Case kType3rdGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano3GRed, "Red"))

            Case kType4thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GPurple, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GYellow, "Yellow"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GOrange, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GRed, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano4GPink, "Pink"))

            Case kType1stGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle1G, "White"))

            Case kType2ndGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle2GSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle2GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle2GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle2GOrange, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle2GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle25GPurple, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle25GRed, "Red"))

            Case kTypeTouchIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeTouch, "Black"))

            Case kTypeiPhoneIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeiPhone, "Black"))

            Case kType3rdGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GPolishedSteel, "Polished Steel"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle3GSilver, "Silver"))

            Case kType4thGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle4GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle4GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle4GOrange, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle4GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeShuffle4GSilver, "Silver"))

            Case kType5thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GBlack, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GOrange, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GPurple, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GRed, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GSilver, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano5GYellow, "Yellow"))

            Case kType6thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GGraphite, "Graphite"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GOrange, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GPink, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GRed, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTypeNano6GSilver, "Silver"))
        End Select

        ' No items are added when cmbType has no selection (index -1), so nothing is selected or
        ' enabled in that case.
        If cmbColour.Items.Count > 0 Then
            ' During the setter the colour loop picks the exact variant, so the default first-item
            ' choice is skipped. Otherwise, because the list was just cleared, selecting index 0
            ' is a real change and reaches cmbColour_SelectedIndexChanged, which records the type
            ' and raises the event.
            If Not _isBeingSet Then
                cmbColour.SelectedIndex = 0
            End If
            ' The colour combo is disabled only on Automatic, whose single entry is not a real
            ' type.
            cmbColour.Enabled = Not (cmbType.SelectedIndex = 0)
        End If

    End Sub

    ''' <summary>
    ''' Turns the current family and colour selection into _selectediPod and reports it to
    ''' listeners.
    ''' </summary>
    Private Sub cmbColour_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbColour.SelectedIndexChanged
        ' Ignored while the setter runs, because the setter has already stored the value and must
        ' not raise an event for it.
        If _isBeingSet Then
            Exit Sub
        End If

        ' Automatic always reports kiPodTypeUnknown, whatever the colour combo holds.
        If cmbType.SelectedIndex = kAutoTypeIndex Then
            _selectediPod = iPodType.kiPodTypeUnknown
            RaiseEvent SelectediPodChanged(iPodType.kiPodTypeUnknown)
        ElseIf TypeOf cmbColour.SelectedItem Is iPodComboItem Then
            ' When there is no selection, or the selection is not an iPodComboItem, neither branch
            ' runs, and the stored value and listeners are left as they were.
            _selectediPod = DirectCast(cmbColour.SelectedItem, iPodComboItem).iPodType
            RaiseEvent SelectediPodChanged(_selectediPod)
        End If
    End Sub

#End Region

End Class

''' <summary>
''' A colour combo entry that carries the exact iPodType for a variant while displaying only its
''' colour or edition label.
''' </summary>
Public Class iPodComboItem
#Region "Instance variables"

    Private _tag As iPodType
    Private _colour As String

#End Region

#Region "Constructors + destructors"

    ''' <summary>
    ''' The parameter names equal the field names, so Me is what points the assignments at the
    ''' fields rather than at the parameters.
    ''' </summary>
    Public Sub New(ByVal _tag As iPodType, ByVal _colour As String)
        Me._tag = _tag
        Me._colour = _colour
    End Sub

#End Region

#Region "Accessors"

    Public ReadOnly Property iPodType() As iPodType
        Get
            Return _tag
        End Get
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' ComboBox draws each object item through ToString, so the colour list shows the colour text,
    ''' such as "Polished Steel", rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _colour
    End Function

#End Region

End Class
