' Stand-in (replacement) for KNFoundation.KNNotificationCentre and KNFoundation.KNNotification of the
' maker's foundation library (the centre PUCore's device code posts to; handlers take the notification ByVal).

Public Class KNNotificationCentre

	Public Delegate Sub KNNotificationHandler(ByVal notification As KNNotification)

	Private Shared ReadOnly _sharedCentre As New KNNotificationCentre
	Private ReadOnly _observers As New List(Of KeyValuePair(Of String, KNNotificationHandler))

	Public Shared Function SharedCentre() As KNNotificationCentre
		Return _sharedCentre
	End Function

	''' <summary>
	''' Registering twice delivers twice. Observers are held until the process ends.
	''' </summary>
	Public Sub AddObserverForNotificationName(ByVal observer As KNNotificationHandler, ByVal name As String)
		SyncLock _observers
			_observers.Add(New KeyValuePair(Of String, KNNotificationHandler)(name, observer))
		End SyncLock
	End Sub

	''' <summary>
	''' Calls every observer of name at once, on the posting thread, in the order they were added.
	''' </summary>
	Public Sub PostNotificationWithNameAndProperties(ByVal name As String, ByVal sender As Object, ByVal properties As Dictionary(Of String, Object))
		Dim _notification As New KNNotification(name, properties)
		Dim _handlers As New List(Of KNNotificationHandler)
		SyncLock _observers
			For Each _observer As KeyValuePair(Of String, KNNotificationHandler) In _observers
				If _observer.Key = name Then _handlers.Add(_observer.Value)
			Next
		End SyncLock
		For Each _handler As KNNotificationHandler In _handlers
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

	Public ReadOnly Property Name As String
		Get
			Return _name
		End Get
	End Property

	Public ReadOnly Property Properties As Dictionary(Of String, Object)
		Get
			Return _properties
		End Get
	End Property

End Class
