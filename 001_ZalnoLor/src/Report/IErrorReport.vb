' Contract for an error report that accepts ErrorEntry values and can be shown.
Namespace Report
Public Interface IErrorReport
  Sub Show()
  Sub [Error](ByVal entry As ErrorEntry)
End Interface


End Namespace
