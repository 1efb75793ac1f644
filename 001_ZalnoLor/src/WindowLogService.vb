''' <summary>
''' Log sink that forwards each message to the IWindowLog given at construction, which must not be
''' Nothing.
''' </summary>
Public Class WindowLogService : Inherits ALogService

	Private m_Window As IWindowLog
	Public Sub New(ByRef wnd As IWindowLog)
		If wnd Is Nothing Then
			Throw New Exception("wnd cannot be null")
		Else
			m_Window = wnd
		End If
	End Sub

	Public Overrides Sub Log(ByVal msg As String)
		Call m_Window.Log(msg)
	End Sub
End Class
