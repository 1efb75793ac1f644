Namespace Report
	''' <summary>
	''' Error and Show both do nothing, so entries are dropped.
	''' </summary>
	Public Class NullErrorReport : Implements IErrorReport
		Public Sub [Error](ByVal entry As ErrorEntry) Implements IErrorReport.[Error]
		End Sub
		Public Sub Show() Implements IErrorReport.Show
		End Sub
	End Class
End Namespace
