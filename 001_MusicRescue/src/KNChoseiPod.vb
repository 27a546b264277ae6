Option Strict On
Option Explicit On
Option Infer Off

Imports PUCore.PUCoreConstants

Public Class KNChoseiPod

#Region "Instance variables"

    ''' <summary>
    ''' Holds the last type set through SelectediPod or picked in the colour box. It can hold a type
    ''' that no list entry shows (see Case Else below), and the getter still returns it.
    ''' </summary>
    Private _selectediPod As iPodType

    ''' <summary>
    ''' True only while the SelectediPod setter runs. The combo handlers fire synchronously inside
    ''' that setter, so they check this flag to skip raising SelectediPodChanged and to skip forcing
    ''' the first colour.
    ''' </summary>
    Private _isBeingSet As Boolean = False

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Handlers receive iPodType.kiPodAuto when the user returns to automatic detection, not a
    ''' specific model.
    ''' </summary>
    Public Delegate Sub SelectediPodChangedEventHandler(ByVal TheiPodSelected As iPodType)

#End Region

#Region "Events"

    Public Event SelectediPodChanged As SelectediPodChangedEventHandler

#End Region

#Region "Control index constants"

    ''' <summary>
    ''' These indexes must match the order of the Add calls in New, from 0 "Automatic" to 20
    ''' "iPhone". Reordering either side makes both the setter and the colour lists point at the
    ''' wrong entry.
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

    Public Sub New()
        InitializeComponent()

        ' Keep this order in step with the index constants above.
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

        ' Selecting index 0 runs cmbType_SelectedIndexChanged at once, which fills the colour box
        ' with the single "Automatic" entry and leaves it disabled.
        cmbType.SelectedIndex = 0
    End Sub

#End Region

#Region "Accessors"

    ''' <summary>
    ''' Setting this only updates the display and never raises SelectediPodChanged. The event is
    ''' raised only for selections the user makes in the colour box.
    ''' </summary>
    Public Property SelectediPod() As iPodType
        Get
            Return _selectediPod
        End Get
        Set(ByVal value As iPodType)
            ' Must be set before SelectedIndex changes below, because each change re-enters the
            ' combo handlers before this setter continues.
            _isBeingSet = True
            _selectediPod = value

            ' Several types share one list entry, for example the five Mini types all select index
            ' 8. The exact type is then matched by colour in the loop further down.
            Select Case _selectediPod
                Case iPodType.kiPodAuto
                    cmbType.SelectedIndex = kAutoTypeIndex

                Case iPodType.kiPod1stGeneration
                    cmbType.SelectedIndex = kType1stGenIndex

                Case iPodType.kiPod2ndGeneration
                    cmbType.SelectedIndex = kType2ndGenIndex

                Case iPodType.kiPod3rdGeneration
                    cmbType.SelectedIndex = kType3rdGenIndex

                Case iPodType.kiPod4thGeneration, iPodType.kiPodPhoto
                    cmbType.SelectedIndex = kType4thGenIndex

                Case iPodType.kiPodVideoWhite, iPodType.kiPodVideoBlack
                    cmbType.SelectedIndex = kType4thGenColorIndex

                Case iPodType.kiPodNano1stGeneration, iPodType.kiPodNano2ndGeneration, iPodType.kiPodNano3rdGeneration
                    cmbType.SelectedIndex = kType5thGenIndex

                Case iPodType.kiPodClassic120GB, iPodType.kiPodClassic160GB
                    cmbType.SelectedIndex = kTypeClassicIndex

                Case iPodType.kiPodMini, iPodType.kiPodMiniGold, iPodType.kiPodMiniBlue, iPodType.kiPodMiniGreen, iPodType.kiPodMiniPink
                    cmbType.SelectedIndex = kTypeMiniIndex

                Case iPodType.kiPodNano5thGenerationLaunched2009, iPodType.kiPodNano4thGenerationLaunched2010
                    cmbType.SelectedIndex = kType1stGenNanoIndex

                Case iPodType.kiPodNano5thGenerationLaunched2010, iPodType.kiPodNano7thGenerationBLACK, iPodType.kiPodNano7thGenerationBLUE, _
                        iPodType.kiPodNano7thGenerationGREEN, iPodType.kiPodNano7thGenerationPINK, iPodType.kiPodNano7thGenerationRED
                    cmbType.SelectedIndex = kType2ndGenNanoIndex

                Case iPodType.kiPodNano3rdGenerationSILVER, iPodType.kiPodNano3rdGenerationBLUE, iPodType.kiPodNano3rdGenerationGRAPHITE, iPodType.kiPodNano3rdGenerationGREEN, _
                        iPodType.kiPodNano3rdGenerationRED, iPodType.kiPodNano3rdGenerationPINK
                    cmbType.SelectedIndex = kType3rdGenNanoIndex

                Case iPodType.kiPodNano4thGenerationSILVER, iPodType.kiPodNano4thGenerationBLACK, iPodType.kiPodNano4thGenerationPURPLE, iPodType.kiPodNano4thGenerationBLUE, _
                        iPodType.kiPodNano4thGenerationGREEN, iPodType.kiPodNano4thGenerationYELLOW, iPodType.kiPodNano4thGenerationORANGE, iPodType.kiPodNano4thGenerationRED, iPodType.kiPodNano4thGenerationPINK
                    cmbType.SelectedIndex = kType4thGenNanoIndex

                Case iPodType.kiPodShuffle1stGeneration
                    cmbType.SelectedIndex = kType1stGenShuffleIndex

                Case iPodType.kiPodShuffle2ndGeneration, iPodType.kiPodShuffle3rdGenerationBLUE, iPodType.kiPodShuffle3rdGenerationGREEN, iPodType.kiPodShuffle3rdGenerationORANGE, iPodType.kiPodShuffle3rdGenerationPINK, _
                        iPodType.kiPodShuffle3rdGenerationPURPLE, iPodType.kiPodShuffle3rdGenerationRED
                    cmbType.SelectedIndex = kType2ndGenShuffleIndex

                Case iPodType.kiPodTouch1stGeneration
                    cmbType.SelectedIndex = kTypeTouchIndex

                Case iPodType.kiPodiPhone
                    cmbType.SelectedIndex = kTypeiPhoneIndex

                Case iPodType.kiPodShuffle4thGenerationSILVER, iPodType.kiPodShuffle4thGenerationBLACK, iPodType.kiPodShuffle4thGenerationBLUE, iPodType.kiPodShuffle4thGenerationGREEN, iPodType.kiPodShuffle4thGenerationPINK, iPodType.kiPodShuffle4thGenerationPOLISHEDSILVER
                    cmbType.SelectedIndex = kType3rdGenShuffleIndex

                Case iPodType.kiPodShuffle5thGenerationSILVER, iPodType.kiPodShuffle5thGenerationBLUE, iPodType.kiPodShuffle5thGenerationGREEN, iPodType.kiPodShuffle5thGenerationORANGE, iPodType.kiPodShuffle5thGenerationPINK
                    cmbType.SelectedIndex = kType4thGenShuffleIndex

                Case iPodType.kiPodNano5thGenerationBLACK, iPodType.kiPodNano5thGenerationSILVER, iPodType.kiPodNano5thGenerationPURPLE, iPodType.kiPodNano5thGenerationBLUELATMAY2009, iPodType.kiPodNano5thGenerationGREEN, iPodType.kiPodNano5thGenerationYELLOWLATMAY2009, _
                 iPodType.kiPodNano5thGenerationORANGE, iPodType.kiPodNano5thGenerationRED, iPodType.kiPodNano5thGenerationPINKLATMAY2009
                    cmbType.SelectedIndex = kType5thGenNanoIndex

                Case iPodType.kiPodNano6thGenerationSILVER, iPodType.kiPodNano6thGenerationSPACEGRAY, iPodType.kiPodNano6thGenerationBLUE, iPodType.kiPodNano6thGenerationGREEN, iPodType.kiPodNano6thGenerationORANGE, iPodType.kiPodNano6thGenerationPINK, iPodType.kiPodNano6thGenerationRED
                    cmbType.SelectedIndex = kType6thGenNanoIndex
                ' For a type not listed here, the display falls back to "Automatic". _selectediPod
                ' still keeps the value that was passed in.
                Case Else
                    cmbType.SelectedIndex = kAutoTypeIndex
            End Select

            ' Must run after the Select, because changing the type index rebuilds the colour list.
            ' Searching before that would look through the previous type's colours. If no item
            ' carries the value, the colour box is left without a selection, as it is for
            ' automatic, whose only entry is a plain string.
            For Each theItem As Object In cmbColour.Items
                If TypeOf theItem Is iPodComboItem AndAlso DirectCast(theItem, iPodComboItem).iPodType = _selectediPod Then
                    cmbColour.SelectedIndex = cmbColour.Items.IndexOf(theItem)
                    Exit For

                End If
            Next

            ' Reset only after the colour match, so the colour selection above also raises no
            ' event.
            _isBeingSet = False
        End Set
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Goes through the same path as a user choice. If the index changes and no set is in progress,
    ''' the colour box selects "Automatic" and SelectediPodChanged(kiPodAuto) follows.
    ''' </summary>
    Public Sub Automatic()
        cmbType.SelectedIndex = 0
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Rebuilds the colour choices for the selected type. Each item carries the exact iPodType that
    ''' the colour handler reports.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbType.SelectedIndexChanged
        ' Clearing drops the previous type's colours. It can fire cmbColour_SelectedIndexChanged
        ' while no item is selected.
        cmbColour.Items.Clear()

        ' Every index from 0 to 20 adds at least one item. An index outside that range, such as
        ' -1, leaves the list empty.
        Select Case cmbType.SelectedIndex
            Case kAutoTypeIndex
                cmbColour.Items.Add("Automatic")

            Case kType1stGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPod1stGeneration, "White"))

            Case kType2ndGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPod2ndGeneration, "White"))

            Case kType3rdGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPod3rdGeneration, "White"))

            Case kType4thGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPod4thGeneration, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodPhoto, "U2 Edition"))

            Case kType4thGenColorIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodVideoWhite, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodVideoBlack, "U2 Edition"))

            Case kType5thGenIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano2ndGeneration, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano1stGeneration, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGeneration, "U2 Edition"))

            Case kTypeClassicIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodClassic160GB, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodClassic120GB, "Black"))

            Case kTypeMiniIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodMini, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodMiniBlue, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodMiniGold, "Gold"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodMiniGreen, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodMiniPink, "Pink"))

            Case kType1stGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationLaunched2010, "White"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationLaunched2009, "Black"))

            Case kType2ndGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationLaunched2010, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano7thGenerationBLACK, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano7thGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano7thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano7thGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano7thGenerationRED, "Red"))

            Case kType3rdGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationSILVER, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationGRAPHITE, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano3rdGenerationRED, "Red"))

            Case kType4thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationSILVER, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationBLACK, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationPURPLE, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationYELLOW, "Yellow"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationORANGE, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationRED, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano4thGenerationPINK, "Pink"))

            Case kType1stGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle1stGeneration, "White"))

            Case kType2ndGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle2ndGeneration, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationORANGE, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationPURPLE, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle3rdGenerationRED, "Red"))

            Case kTypeTouchIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodTouch1stGeneration, "Black"))

            Case kTypeiPhoneIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodiPhone, "Black"))

            Case kType3rdGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationBLACK, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationPOLISHEDSILVER, "Polished Steel"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle4thGenerationSILVER, "Silver"))

            Case kType4thGenShuffleIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle5thGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle5thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle5thGenerationORANGE, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle5thGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodShuffle5thGenerationSILVER, "Silver"))

            Case kType5thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationBLACK, "Black"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationBLUELATMAY2009, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationORANGE, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationPINKLATMAY2009, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationPURPLE, "Purple"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationRED, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationSILVER, "Silver"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano5thGenerationYELLOWLATMAY2009, "Yellow"))

            Case kType6thGenNanoIndex
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationBLUE, "Blue"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationSPACEGRAY, "Graphite"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationGREEN, "Green"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationORANGE, "Orange"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationPINK, "Pink"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationRED, "Red"))
                cmbColour.Items.Add(New iPodComboItem(iPodType.kiPodNano6thGenerationSILVER, "Silver"))
        End Select

        ' Guards against an empty list, where selecting index 0 would throw.
        If cmbColour.Items.Count > 0 Then
            ' During a programmatic set, the setter picks the matching colour itself afterwards,
            ' so the first item is not forced here.
            If Not _isBeingSet Then
                cmbColour.SelectedIndex = 0
            End If
            ' The automatic entry is the only choice for index 0, so the box is disabled there and
            ' enabled for every model.
            cmbColour.Enabled = Not (cmbType.SelectedIndex = 0)
        End If

    End Sub

    ''' <summary>
    ''' Turns a colour choice into the reported type, because the type box alone does not identify a
    ''' model.
    ''' </summary>
    Private Sub cmbColour_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbColour.SelectedIndexChanged
        ' Ignores the selection changes caused by the SelectediPod setter, so the host is not told
        ' about values it set itself.
        If _isBeingSet Then
            Exit Sub
        End If

        ' Automatic is decided from the type box because its colour entry is a plain string, not
        ' an iPodComboItem.
        If cmbType.SelectedIndex = kAutoTypeIndex Then
            _selectediPod = iPodType.kiPodAuto
            RaiseEvent SelectediPodChanged(iPodType.kiPodAuto)
        ElseIf TypeOf cmbColour.SelectedItem Is iPodComboItem Then
            _selectediPod = DirectCast(cmbColour.SelectedItem, iPodComboItem).iPodType
            RaiseEvent SelectediPodChanged(_selectediPod)
        End If
    End Sub

#End Region

End Class

''' <summary>
''' A colour box entry that pairs the exact iPodType with the colour text shown to the user.
''' </summary>
Public Class iPodComboItem
#Region "Instance variables"

    Private _tag As iPodType
    Private _colour As String

#End Region

#Region "Constructors + destructors"

    ''' <summary>
    ''' The parameter names hide the fields, so the Me. qualifier is what makes these assignments
    ''' reach the fields.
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
    ''' The combo box displays each entry through ToString, so this text is what the user sees.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _colour
    End Function

#End Region

End Class
