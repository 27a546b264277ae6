' Stand-in (replacement written for this repository) for the maker's KNControls.KNTokenField: a
' one-line field of tokens and typed text. Items are the tokens (e.g. KNSortingPresetToken) and the
' strings between them; typing adds text, Backspace/Delete remove, tokens dropped from a KNTokenCell
' are inserted at the drop point, and a token's menu chooses its format or removes it. Every change
' made by the user raises ItemsDidChange.

Public Class KNTokenField
	Inherits Control

	Public Event ItemsDidChange()

	' The items flattened: tokens stay whole, strings become one Char per element, so the caret is
	' simply an index into this list.
	Private ReadOnly _elements As New List(Of Object)
	Private _caret As Integer
	Private _selectedToken As Integer = -1
	Private _editable As Boolean = True
	Private _scroll As Single
	Private _caretShown As Boolean = True
	Private WithEvents _blinkTimer As New Timer With {.Interval = 530}
	Private WithEvents _menu As New ContextMenuStrip

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
		BackColor = Color.White
		Cursor = Cursors.IBeam
		Size = New Size(200, 21)
	End Sub

	''' <summary>
	''' Tokens and strings in order (adjacent text joined into one string). Setting Items does not
	''' raise ItemsDidChange.
	''' </summary>
	Public Property Items() As Object()
		Get
			Dim _items As New List(Of Object)
			Dim _text As New System.Text.StringBuilder
			For Each _element As Object In _elements
				If TypeOf _element Is Char Then
					_text.Append(CChar(_element))
				Else
					If _text.Length > 0 Then _items.Add(_text.ToString())
					_text.Length = 0
					_items.Add(_element)
				End If
			Next
			If _text.Length > 0 Then _items.Add(_text.ToString())
			Return _items.ToArray()
		End Get
		Set(ByVal value As Object())
			_elements.Clear()
			If value IsNot Nothing Then
				For Each _item As Object In value
					If TypeOf _item Is String Then
						For Each _c As Char In CStr(_item)
							_elements.Add(_c)
						Next
					ElseIf _item IsNot Nothing Then
						_elements.Add(_item)
					End If
				Next
			End If
			_caret = _elements.Count
			_selectedToken = -1
			_scroll = 0
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' When False the items are shown but cannot be typed over, dropped on or changed by menu.
	''' </summary>
	Public Property Editable() As Boolean
		Get
			Return _editable
		End Get
		Set(ByVal value As Boolean)
			_editable = value
			Cursor = If(value, Cursors.IBeam, Cursors.Default)
			Invalidate()
		End Set
	End Property

#Region "Layout"
	''' <summary>
	''' The left edge of every element (unscrolled) and, as the last entry, the end of the content.
	''' </summary>
	Private Function ElementPositions(ByVal g As Graphics) As Single()
		Dim positions(_elements.Count) As Single
		Dim x As Single = 4
		Dim i As Integer = 0
		While i < _elements.Count
			If TypeOf _elements(i) Is Char Then
				' A run of text is measured by prefixes, so kerning matches the drawn run.
				Dim _run As New System.Text.StringBuilder
				While i < _elements.Count AndAlso TypeOf _elements(i) Is Char
					positions(i) = x + KNTokenFieldCell.MeasureWidth(g, _run.ToString(), Font)
					_run.Append(CChar(_elements(i)))
					i += 1
				End While
				x += KNTokenFieldCell.MeasureWidth(g, _run.ToString(), Font)
			Else
				positions(i) = x
				x += TokenWidth(g, _elements(i))
				i += 1
			End If
		End While
		positions(_elements.Count) = x
		Return positions
	End Function

	Private Function TokenWidth(ByVal g As Graphics, ByVal token As Object) As Single
		Return KNTokenFieldCell.MeasureWidth(g, KNTokenFieldCell.TokenText(token), Font) + 2 * KNTokenFieldCell.kTokenPadding + 4
	End Function

	''' <summary>
	''' The element under x (client coordinates) when it is a token, else -1; caretIndex gets the
	''' nearest caret position.
	''' </summary>
	Private Function HitTest(ByVal x As Integer, ByRef caretIndex As Integer) As Integer
		Using g As Graphics = CreateGraphics()
			Dim positions As Single() = ElementPositions(g)
			Dim contentX As Single = x + _scroll
			caretIndex = _elements.Count
			For i As Integer = 0 To _elements.Count - 1
				If contentX < positions(i + 1) Then
					Dim isToken As Boolean = Not TypeOf _elements(i) Is Char
					If isToken AndAlso contentX >= positions(i) + 2 AndAlso contentX < positions(i + 1) - 2 Then
						caretIndex = i
						Return i
					End If
					caretIndex = If(contentX < (positions(i) + positions(i + 1)) / 2, i, i + 1)
					Return -1
				End If
			Next
		End Using
		Return -1
	End Function
#End Region

#Region "Drawing"
	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim g As Graphics = e.Graphics
		g.Clear(If(Enabled, BackColor, SystemColors.Control))
		Dim positions As Single() = ElementPositions(g)
		' Keeps the caret inside the visible part of the field.
		Dim caretX As Single = positions(_caret)
		If caretX - _scroll > Width - 6 Then _scroll = caretX - (Width - 6)
		If caretX - _scroll < 4 Then _scroll = Math.Max(0, caretX - 4)

		Dim middleY As Single = Height / 2.0F
		Dim textColour As Color = If(Enabled, ForeColor, SystemColors.GrayText)
		g.SetClip(New Rectangle(2, 1, Width - 4, Height - 2))
		Dim i As Integer = 0
		While i < _elements.Count
			If TypeOf _elements(i) Is Char Then
				Dim runStart As Integer = i
				Dim _run As New System.Text.StringBuilder
				While i < _elements.Count AndAlso TypeOf _elements(i) Is Char
					_run.Append(CChar(_elements(i)))
					i += 1
				End While
				KNTokenFieldCell.DrawPlainText(g, _run.ToString(), Font, textColour, positions(runStart) - _scroll, middleY)
			Else
				Dim bounds As New RectangleF(positions(i) + 2 - _scroll, 2, positions(i + 1) - positions(i) - 4, Height - 4)
				KNTokenFieldCell.DrawToken(g, KNTokenFieldCell.TokenText(_elements(i)), Font, bounds, i = _selectedToken)
				i += 1
			End If
		End While
		If Focused AndAlso _editable AndAlso _caretShown AndAlso _selectedToken < 0 Then
			Dim cx As Integer = CInt(caretX - _scroll)
			g.DrawLine(Pens.Black, cx, 4, cx, Height - 5)
		End If
		g.ResetClip()
		Using _pen As New Pen(If(Focused AndAlso _editable, Color.FromArgb(95, 135, 215), Color.DarkGray))
			g.DrawRectangle(_pen, 0, 0, Width - 1, Height - 1)
		End Using
	End Sub

	Private Sub _blinkTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _blinkTimer.Tick
		_caretShown = Not _caretShown
		Invalidate()
	End Sub

	Private Sub RestartBlink()
		_caretShown = True
		_blinkTimer.Stop()
		If Focused AndAlso _editable Then _blinkTimer.Start()
		Invalidate()
	End Sub

	Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
		MyBase.OnGotFocus(e)
		RestartBlink()
	End Sub

	Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
		MyBase.OnLostFocus(e)
		_blinkTimer.Stop()
		Invalidate()
	End Sub
#End Region

#Region "Editing"
	Private Sub Changed()
		RestartBlink()
		RaiseEvent ItemsDidChange()
	End Sub

	Private Sub InsertAtCaret(ByVal element As Object)
		If _selectedToken >= 0 Then
			_elements.RemoveAt(_selectedToken)
			_caret = _selectedToken
			_selectedToken = -1
		End If
		_elements.Insert(_caret, element)
		_caret += 1
	End Sub

	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
		MyBase.OnMouseDown(e)
		If CanFocus Then Focus()
		Dim caretIndex As Integer
		Dim token As Integer = HitTest(e.X, caretIndex)
		Dim wasSelected As Boolean = token >= 0 AndAlso token = _selectedToken
		_caret = caretIndex
		_selectedToken = token
		RestartBlink()
		' A right click, or a click on the token already selected, opens the token's menu.
		If token >= 0 AndAlso _editable AndAlso (e.Button = MouseButtons.Right OrElse wasSelected) Then ShowTokenMenu(token)
	End Sub

	Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
		Select Case keyData And Keys.KeyCode
			Case Keys.Left, Keys.Right, Keys.Home, Keys.End
				Return True
		End Select
		Return MyBase.IsInputKey(keyData)
	End Function

	Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
		MyBase.OnKeyDown(e)
		Select Case e.KeyCode
			Case Keys.Left
				If _selectedToken >= 0 Then _caret = _selectedToken Else _caret = Math.Max(0, _caret - 1)
			Case Keys.Right
				If _selectedToken >= 0 Then _caret = _selectedToken + 1 Else _caret = Math.Min(_elements.Count, _caret + 1)
			Case Keys.Home
				_caret = 0
			Case Keys.End
				_caret = _elements.Count
			Case Keys.Back, Keys.Delete
				If Not _editable Then Return
				If _selectedToken >= 0 Then
					_elements.RemoveAt(_selectedToken)
					_caret = _selectedToken
				ElseIf e.KeyCode = Keys.Back AndAlso _caret > 0 Then
					_caret -= 1
					_elements.RemoveAt(_caret)
				ElseIf e.KeyCode = Keys.Delete AndAlso _caret < _elements.Count Then
					_elements.RemoveAt(_caret)
				Else
					Return
				End If
				_selectedToken = -1
				e.Handled = True
				Changed()
				Return
			Case Else
				Return
		End Select
		_selectedToken = -1
		e.Handled = True
		RestartBlink()
	End Sub

	Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
		MyBase.OnKeyPress(e)
		If Not _editable OrElse Char.IsControl(e.KeyChar) Then Return
		InsertAtCaret(e.KeyChar)
		e.Handled = True
		Changed()
	End Sub
#End Region

#Region "Token menu"
	Private _menuToken As Object

	Private Sub ShowTokenMenu(ByVal index As Integer)
		_menuToken = _elements(index)
		_menu.Items.Clear()
		_menu.Font = Font
		If TypeOf _menuToken Is KNSortingPresetToken Then
			Dim _token As KNSortingPresetToken = CType(_menuToken, KNSortingPresetToken)
			Dim names As String() = KNSortingPresetToken.ModifierNames(_token.Type)
			For m As Integer = 0 To names.Length - 1
				Dim _item As New ToolStripMenuItem(names(m)) With {.Tag = m, .Checked = (m = _token.TypeModifier)}
				_menu.Items.Add(_item)
			Next
			If names.Length > 0 Then _menu.Items.Add(New ToolStripSeparator())
		End If
		_menu.Items.Add(New ToolStripMenuItem("Remove") With {.Tag = -1})
		Using g As Graphics = CreateGraphics()
			Dim positions As Single() = ElementPositions(g)
			_menu.Show(Me, New Point(CInt(positions(index) - _scroll), Height))
		End Using
	End Sub

	Private Sub _menu_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles _menu.ItemClicked
		Dim index As Integer = _elements.IndexOf(_menuToken)
		If index < 0 OrElse e.ClickedItem.Tag Is Nothing Then Return
		Dim m As Integer = CInt(e.ClickedItem.Tag)
		If m < 0 Then
			_elements.RemoveAt(index)
			_caret = index
			_selectedToken = -1
		Else
			' The token is replaced by a copy, so a token object shared with a preset is not changed
			' behind the caller's back.
			_elements(index) = New KNSortingPresetToken(CType(_menuToken, KNSortingPresetToken).Type, m)
		End If
		Changed()
	End Sub
#End Region

#Region "Drag and drop"
	Private Function DroppedToken(ByVal data As IDataObject) As Object
		If data Is Nothing Then Return Nothing
		If data.GetDataPresent(GetType(KNSortingPresetToken)) Then Return data.GetData(GetType(KNSortingPresetToken))
		If data.GetDataPresent(GetType(RuleToken)) Then Return data.GetData(GetType(RuleToken))
		Return Nothing
	End Function

	Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
		MyBase.OnDragOver(e)
		If Not _editable OrElse DroppedToken(e.Data) Is Nothing Then
			e.Effect = DragDropEffects.None
			Return
		End If
		e.Effect = DragDropEffects.Copy
		Dim caretIndex As Integer
		HitTest(PointToClient(New Point(e.X, e.Y)).X, caretIndex)
		If caretIndex <> _caret OrElse _selectedToken >= 0 Then
			_caret = caretIndex
			_selectedToken = -1
			Invalidate()
		End If
	End Sub

	Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
		MyBase.OnDragEnter(e)
		OnDragOver(e)
	End Sub

	''' <summary>
	''' A dropped token is inserted where the pointer is. The Text token becomes the literal text
	''' "Text" with the caret after it, ready to be typed over.
	''' </summary>
	Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
		MyBase.OnDragDrop(e)
		Dim token As Object = DroppedToken(e.Data)
		If token Is Nothing OrElse Not _editable Then Return
		Dim caretIndex As Integer
		HitTest(PointToClient(New Point(e.X, e.Y)).X, caretIndex)
		_caret = caretIndex
		_selectedToken = -1
		If TypeOf token Is KNSortingPresetToken AndAlso CType(token, KNSortingPresetToken).Type = KNSortingPresetToken.TokenType.ConstantText Then
			For Each _c As Char In "Text"
				InsertAtCaret(_c)
			Next
			If CanFocus Then Focus()
		Else
			InsertAtCaret(token)
		End If
		Changed()
	End Sub
#End Region

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			_blinkTimer.Dispose()
			_menu.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

End Class
