' Keeps product mementos in the order they were added and hands out an enumerator over them.
Namespace Memento

Public Class CareTaker

    Private m_List As List(Of ProductMemento)

    Public Sub New()
        m_List = New List(Of ProductMemento)
    End Sub

    Sub add(ByRef m As ProductMemento)
        m_List.Add(m)
    End Sub

    Public Function GetStateEnumerator() As IEnumerator
        ' Enumerates the live list, so adding while enumerating invalidates the enumerator.
        Return m_List.GetEnumerator
    End Function
End Class
End Namespace
