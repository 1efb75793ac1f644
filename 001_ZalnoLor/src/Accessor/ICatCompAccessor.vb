' Interface for reading and writing one string value on a CatComp.
Imports ZalnoLor.Data

Namespace Accessor
Public Interface ICatCompAccessor
  Sub SetValue(ByVal comp As CatComp, ByVal value As String)
  Function GetValue(ByVal comp As CatComp) As String
End Interface
End Namespace
