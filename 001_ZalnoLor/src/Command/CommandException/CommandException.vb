Namespace Command.CommandException
    ''' <summary>
    ''' Carries only a message. Its namespace repeats the class name, so the full name is
    ''' ZalnoLor.Command.CommandException.CommandException.
    ''' </summary>
    Public Class CommandException
        Inherits Exception

        Public Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub

    End Class

End Namespace
