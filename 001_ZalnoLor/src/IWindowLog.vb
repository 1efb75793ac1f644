''' <summary>
''' Contract for a sink that accepts one log message string per call.
''' </summary>
Public Interface IWindowLog
  Sub Log(ByVal msg As String)
End Interface
