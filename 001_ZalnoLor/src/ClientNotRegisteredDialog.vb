''' <summary>
''' Dialog class with no members or code of its own here.
''' </summary>
Public Class ClientNotRegisteredDialog

End Class
