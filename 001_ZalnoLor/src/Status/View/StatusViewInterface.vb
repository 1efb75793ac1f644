' Progress callbacks: Started takes a count, ProgressStep has a plain and a message overload, and
' Finished ends the sequence.
Imports System.Windows.Forms

Namespace Status.View
Public Interface StatusViewInterface

  Sub Started(ByVal count As Integer)
  Sub Finished()
  Sub ProgressStep()
  Sub ProgressStep(ByVal msg As String)

End Interface
End Namespace
