' Stand-in (replacement written for this repository) for the maker's KNControls.KNNotificationCentre,
' KNNotification and KNNotificationDelegate: named notifications posted with a property
' dictionary, delivered to every observer of that name on the same centre.

Public Delegate Sub KNNotificationDelegate(ByRef notification As KNNotification)

Public Class KNNotificationCentre

	Private Shared ReadOnly _defaultCentre As New KNNotificationCentre
	Private ReadOnly _observers As New List(Of KeyValuePair(Of String, KNNotificationDelegate))

	''' <summary>
	''' The process-wide centre. Each document window makes its own centre with New.
	''' </summary>
	Public Shared Function DefaultNotificationCentre() As KNNotificationCentre
		Return _defaultCentre
	End Function

	''' <summary>
	''' Registering the same handler twice delivers twice. Handlers are held until RemoveObserver.
	''' </summary>
	Public Sub AddObserverForNotificationName(ByVal observer As KNNotificationDelegate, ByVal name As String)
		If observer Is Nothing Then Return
		SyncLock _observers
			_observers.Add(New KeyValuePair(Of String, KNNotificationDelegate)(name, observer))
		End SyncLock
	End Sub

	''' <summary>
	''' Removes every registration whose handler belongs to observer (or is observer itself).
	''' </summary>
	Public Sub RemoveObserver(ByVal observer As Object)
		SyncLock _observers
			_observers.RemoveAll(Function(_entry) _entry.Value.Target Is observer OrElse _entry.Value.Equals(observer))
		End SyncLock
	End Sub

	''' <summary>
	''' Calls the observers of name at once on the posting thread, in registration order. Observers
	''' may add or remove registrations while being called; that affects later posts only.
	''' </summary>
	Public Sub PostNotificationWithName(ByVal name As String, ByVal sender As Object, Optional ByVal properties As Dictionary(Of String, Object) = Nothing)
		Dim _handlers As New List(Of KNNotificationDelegate)
		SyncLock _observers
			For Each _entry As KeyValuePair(Of String, KNNotificationDelegate) In _observers
				If String.Equals(_entry.Key, name) Then _handlers.Add(_entry.Value)
			Next
		End SyncLock
		For Each _handler As KNNotificationDelegate In _handlers
			Dim _notification As New KNNotification(name, properties)
			_handler(_notification)
		Next
	End Sub

End Class

Public Class KNNotification

	Private ReadOnly _name As String
	Private ReadOnly _properties As Dictionary(Of String, Object)

	Public Sub New(ByVal name As String, ByVal properties As Dictionary(Of String, Object))
		_name = name
		_properties = If(properties, New Dictionary(Of String, Object))
	End Sub

	Public ReadOnly Property Name() As String
		Get
			Return _name
		End Get
	End Property

	''' <summary>
	''' Never Nothing: an empty dictionary when the poster gave none.
	''' </summary>
	Public ReadOnly Property Properties() As Dictionary(Of String, Object)
		Get
			Return _properties
		End Get
	End Property

End Class
