' Observer contract in which Update receives a type string and an argument by reference.
Namespace Patterns

Public Interface IObserver
  Sub Update(ByVal type As String, ByRef obj As ObserverArg)
End Interface
End Namespace
