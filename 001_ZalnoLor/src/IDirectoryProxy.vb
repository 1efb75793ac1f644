' Contracts for a model holding two CatComp products, and a restriction check on a string passed
' ByRef.
Imports INFITF
Imports ZalnoLor.Data

Public Interface IProductModel
  Property Product As CatComp
  Property SearchProduct As CatComp
End Interface

Public Interface IDirectoryProxy
  Function Restricted(ByRef value As String) As Boolean
End Interface
