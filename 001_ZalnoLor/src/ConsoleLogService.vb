''' <summary>
''' Log sink that writes each message as one line to standard output.
''' </summary>
Public Class ConsoleLogService : Inherits ALogService

	Public Overrides Sub Log(ByVal msg As String)
		System.Console.WriteLine(msg)
	End Sub
End Class
