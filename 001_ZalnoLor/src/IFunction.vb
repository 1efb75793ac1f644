''' <summary>
''' Contract exposing a read-only Network list as an untyped ArrayList.
''' </summary>
Public Interface IFunction
  ReadOnly Property Network As ArrayList
End Interface
