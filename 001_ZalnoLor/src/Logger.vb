Imports log4net

Public Module Logger

	Private m_Service As ILog

	''' <summary>
	''' Runs before the module's first use and sends log4net output to log.txt in the working
	''' directory, overwriting it each run.
	''' </summary>
	Sub New()
		log4net.Config.BasicConfigurator.Configure(New log4net.Appender.FileAppender(New log4net.Layout.SimpleLayout, "log.txt", False))
		m_Service = log4net.LogManager.GetLogger("logger-name")
	End Sub

	''' <summary>
	''' Replaces the log4net logger for every later call in this module.
	''' </summary>
	Public Sub setService(ByVal service As ILog)
		m_Service = service
	End Sub

	Public Sub Log(ByVal msg As String)
		m_Service.Info(msg)
	End Sub

	Public Sub Warn(ByVal msg As String)
		m_Service.Warn(msg)
	End Sub

	Public Sub [Error](ByVal msg As String)
		m_Service.Error(msg)
	End Sub

	Public Sub [Error](ByVal msg As String, ByRef ex As Exception)
		m_Service.Error(msg, ex)
	End Sub
End Module
