''' <summary>
''' Abstract base for log sinks; each subclass decides where a message goes.
''' </summary>
Public MustInherit Class ALogService
	Public MustOverride Sub Log(ByVal msg As String)
End Class
