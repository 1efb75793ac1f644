''' <summary>
''' Log sink whose Log ignores its message, so nothing is recorded.
''' </summary>
Public Class NoLogService : Inherits ALogService

	Public Overrides Sub Log(ByVal msg As String)

	End Sub
End Class
