' Stand-in for the maker's KNControls.KNCell (replacement written for this repository): the base of
' every cell. A cell is a lightweight renderer, not a control; KNTableView makes one per row and
' column with NewInstance, gives it ObjectValue, Highlighted and ParentControl and draws it.
Public Class KNCell

	<Flags()> Public Enum KNCellState
		Off = 0
		KNCellStateOn = 1
	End Enum

	Private _objectValue As Object
	Private _enabled As Boolean = True
	Private _state As KNCellState = KNCellState.Off
	Private _highlighted As Boolean
	Private _parentControl As KNTableView
	Private _lastFrame As Rectangle

	''' <summary>
	''' A new cell of the same type and configuration for another row; the base copies the fields
	''' and clears the per-row ones.
	''' </summary>
	Public Overridable Function NewInstance() As KNCell
		Dim newCell As KNCell = CType(Me.MemberwiseClone(), KNCell)
		newCell._objectValue = Nothing
		newCell._highlighted = False
		newCell._state = KNCellState.Off
		newCell._lastFrame = Rectangle.Empty
		Return newCell
	End Function

	''' <summary>
	''' Draws the cell into frame. The base records the frame, so UpdateCell can repaint just it;
	''' subclasses call it first and then draw their content.
	''' </summary>
	Public Overridable Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		_lastFrame = frame
	End Sub

	Public Overridable Property ObjectValue() As Object
		Get
			Return _objectValue
		End Get
		Set(ByVal value As Object)
			_objectValue = value
		End Set
	End Property

	Public Overridable Property Enabled() As Boolean
		Get
			Return _enabled
		End Get
		Set(ByVal value As Boolean)
			_enabled = value
		End Set
	End Property

	Public Property State() As KNCellState
		Get
			Return _state
		End Get
		Set(ByVal value As KNCellState)
			_state = value
		End Set
	End Property

	''' <summary>
	''' True while the cell is drawn in a selected row (text is then drawn white).
	''' </summary>
	Public Property Highlighted() As Boolean
		Get
			Return _highlighted
		End Get
		Set(ByVal value As Boolean)
			_highlighted = value
		End Set
	End Property

	''' <summary>
	''' The table the cell is drawn in; UpdateCell on it repaints the cell from any thread.
	''' </summary>
	Public Overridable Property ParentControl() As KNTableView
		Get
			Return _parentControl
		End Get
		Set(ByVal value As KNTableView)
			_parentControl = value
		End Set
	End Property

	''' <summary>
	''' The frame the cell was last drawn in, in the parent control's client coordinates.
	''' </summary>
	Friend ReadOnly Property LastDrawnFrame() As Rectangle
		Get
			Return _lastFrame
		End Get
	End Property

	''' <summary>
	''' Font for text: the parent table's font, or the default control font when stand-alone.
	''' </summary>
	Protected ReadOnly Property CellFont() As Font
		Get
			If _parentControl IsNot Nothing Then Return _parentControl.Font
			Return Control.DefaultFont
		End Get
	End Property

#Region "Mouse"
	' Points and frames are relative to the cell (frame at 0,0). The Boolean result asks the table to
	' repaint the cell. A plain cell ignores the mouse.

	Public Overridable Function MouseDownInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function

	Public Overridable Function MouseUpInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function

	Public Overridable Function MouseDraggedInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function

	Public Overridable Function MouseDidMoveInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function
#End Region

End Class
