' Stand-in (replacement) for KNFoundation.KNKVC of the maker's foundation library: reading a value by key,
' and change announcements around a keyed value.
Imports System.Reflection

Namespace KNKVC

	Public Class KNKVCGettable

		''' <summary>
		''' The entry of a dictionary (Nothing if absent), or else the public property, field or
		''' parameterless function of that name.
		''' </summary>
		Public Shared Function ValueForKey(ByVal container As Object, ByVal key As String) As Object
			If container Is Nothing Then Return Nothing
			If TypeOf container Is IDictionary Then
				Dim _dict As IDictionary = DirectCast(container, IDictionary)
				If _dict.Contains(key) Then Return _dict(key)
				Return Nothing
			End If
			Const _flags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
			Dim _type As Type = container.GetType()
			Dim _property As PropertyInfo = _type.GetProperty(key, _flags)
			If _property IsNot Nothing AndAlso _property.GetIndexParameters().Length = 0 Then Return _property.GetValue(container, Nothing)
			Dim _field As FieldInfo = _type.GetField(key, _flags)
			If _field IsNot Nothing Then Return _field.GetValue(container)
			Dim _method As MethodInfo = _type.GetMethod(key, _flags, Nothing, Type.EmptyTypes, Nothing)
			If _method IsNot Nothing AndAlso _method.ReturnType IsNot GetType(Void) Then Return _method.Invoke(container, Nothing)
			Throw New ArgumentException(_type.FullName & " has no value for the key " & key & ".")
		End Function

	End Class

	Public Class KNKVOObservable

		Private Shared ReadOnly _oldValues As New List(Of KeyValuePair(Of Object, KeyValuePair(Of String, Object)))

		''' <summary>
		''' Notes the value of key before a change, for DidChangeValueForKey.
		''' </summary>
		Public Shared Sub WillChangeValueForKey(ByVal obj As Object, ByVal key As String)
			Dim _old As Object = CurrentValue(obj, key)
			SyncLock _oldValues
				_oldValues.Add(New KeyValuePair(Of Object, KeyValuePair(Of String, Object))(obj, New KeyValuePair(Of String, Object)(key, _old)))
			End SyncLock
		End Sub

		''' <summary>
		''' Posts the notification named key on KNNotificationCentre.SharedCentre, sent by obj, with
		''' the properties "old" and "new". Throws without a matching WillChangeValueForKey.
		''' </summary>
		Public Shared Sub DidChangeValueForKey(ByVal obj As Object, ByVal key As String)
			Dim _old As Object = Nothing
			SyncLock _oldValues
				Dim _index As Integer = _oldValues.FindLastIndex(Function(_entry) _entry.Key Is obj AndAlso _entry.Value.Key = key)
				If _index < 0 Then Throw New InvalidOperationException("DidChangeValueForKey(" & key & ") without WillChangeValueForKey.")
				_old = _oldValues(_index).Value.Value
				_oldValues.RemoveAt(_index)
			End SyncLock
			Dim _properties As New Dictionary(Of String, Object)
			_properties.Add("old", _old)
			_properties.Add("new", CurrentValue(obj, key))
			KNNotificationCentre.SharedCentre().PostNotificationWithNameAndProperties(key, obj, _properties)
		End Sub

		Private Shared Function CurrentValue(ByVal obj As Object, ByVal key As String) As Object
			Try
				Return KNKVCGettable.ValueForKey(obj, key)
			Catch ex As Exception
				Return Nothing
			End Try
		End Function

	End Class

End Namespace
