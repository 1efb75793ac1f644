Namespace Patterns
	<Serializable()>
	Public Class Observable

		''' <summary>
		''' Not serialized, so after deserialization the list is Nothing because the constructor
		''' does not run; hence the Nothing checks below.
		''' </summary>
		<NonSerialized()>
		Private m_Observers As List(Of IObserver)

		Public Sub New()
			m_Observers = New List(Of IObserver)
		End Sub

		Public Sub registerObserver(ByVal observer As IObserver)
			' Adds the observer in place of the missing list.
			If IsNothing(m_Observers) Then m_Observers = New List(Of IObserver)
			Call m_Observers.Add(observer)
		End Sub

		Public Sub removeObserver(ByVal observer As IObserver)
			If IsNothing(m_Observers) Then Exit Sub
			Call m_Observers.Remove(observer)
		End Sub

		Protected Sub notifyChanged(ByVal type As String, ByRef obj As ObserverArg)
			If IsNothing(m_Observers) Then Exit Sub
			Dim observer As IObserver
			' Observers are called in registration order, and one registered twice is called
			' twice.
			For Each observer In m_Observers
				Call observer.Update(type, obj)
			Next
		End Sub

	End Class
End Namespace
