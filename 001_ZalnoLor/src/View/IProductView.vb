' Product view contract that holds a CatProduct and a selection list, raises OnSelectionChanged,
' selects by name and refreshes.
Imports INFITF
Imports ZalnoLor.Data

Namespace View
Public Interface IProductView
  Event OnSelectionChanged(ByVal selectedItem As String)
  Property ProductComponent As CatProduct
  Property SelectProducts As ArrayList
  Property UpdateThread As Boolean
  Sub SelectProductContaining(ByRef name As String, Optional ByVal full As Boolean = False)
  Sub UpdateView()

End Interface
End Namespace
