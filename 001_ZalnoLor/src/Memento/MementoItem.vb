' Pairs a CatComp product with a string item as one memento entry.
Imports ZalnoLor.Data

Namespace Memento
Public Structure MementoItem
  Public m_Product As CatComp
  Public m_Item As String
End Structure
End Namespace
