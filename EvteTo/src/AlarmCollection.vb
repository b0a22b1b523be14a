Option Strict Off
Option Explicit On

Friend NotInheritable Class AlarmCollection
	Inherits System.Collections.CollectionBase
	
	''' <summary>
	''' Index must be from 0 to Count - 1, or an ArgumentOutOfRangeException is raised; the getter
	''' casts the stored object back to Alarm.
	''' </summary>
	Default Public Property Item(ByVal index As Integer) As EvteTo.Alarm
		Get
			Item = CType(List(index), EvteTo.Alarm)
		End Get
		Set(ByVal value As EvteTo.Alarm)
			List(index) = value
		End Set
	End Property
	
	Public Sub InsertAlarm(ByVal index As Integer, ByVal item As EvteTo.Alarm)
		List.Insert(index, item)
	End Sub
	
	Public Sub RemoveAlarm(ByVal item As EvteTo.Alarm)
		' Matches by Equals and removes only the first match; through CollectionBase, an absent
		' item raises ArgumentException.
		List.Remove(item)
	End Sub
	
	Public Function AddAlarm(ByVal item As EvteTo.Alarm) As Integer
		' Returns the zero-based position of the new entry, for example 0 when the collection was
		' empty.
		AddAlarm = List.Add(item)
	End Function
	
	Public Function IndexOfAlarm(ByVal item As EvteTo.Alarm) As Integer
		IndexOfAlarm = List.IndexOf(item)
	End Function
	
	Public Function ContainsAlarm(ByVal item As EvteTo.Alarm) As Boolean
		ContainsAlarm = List.Contains(item)
	End Function
End Class
