Imports System.IO

Public Class FileLogService : Inherits ALogService : Implements IDisposable

	Private m_File As FileStream
	Private m_Stream As StreamWriter

	Public Sub New(ByVal file As String)
		' FileMode.Create overwrites an existing file, so each instance starts an empty log.
		m_File = New FileStream(file, FileMode.Create)
		m_Stream = New StreamWriter(m_File)

		' Each line reaches the file at once, even if Dispose is never called.
		m_Stream.AutoFlush = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Call m_Stream.Close()
		Call m_File.Close()
	End Sub

	Public Overrides Sub Log(ByVal msg As String)
		m_Stream.WriteLine((DateTime.Now) & " " & msg)
	End Sub
End Class
