''' <summary>
''' Read-only holder passing the changed object to observers in notifyChanged.
''' </summary>
Public Class ObserverArg
	Private m_ChangedObject As Object

	Public ReadOnly Property ChangedObject As Object
		Get
			Return m_ChangedObject
		End Get
	End Property

	Public Sub New(ByVal changed As Object)
		m_ChangedObject = changed
	End Sub

End Class
