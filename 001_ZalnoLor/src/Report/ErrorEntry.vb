Imports ZalnoLor.Data
Imports ZalnoLor.Command

Namespace Report
	Public Class ErrorEntry
		Public Command As Command.Command
		Public Component As CatComp
		Public Message As String

		Public Sub New(ByVal cmd As Command.Command, ByVal comp As CatComp, ByVal msg As String)
			' The Me qualifier separates this field from the imported Command namespace of the
			' same name.
			Me.Command = cmd
			Component = comp
			Message = msg
		End Sub
	End Class
End Namespace
