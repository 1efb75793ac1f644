Namespace Licence

    ''' <summary>
    ''' Plain holder for a server name and port. The empty constructor leaves Server as Nothing and
    ''' Port as zero until the properties are set.
    ''' </summary>
    Public Class Server

        Private m_Server As String
        Private m_Port As Integer

        Sub New()

        End Sub

        Public Property Server() As String
            Get
                Return m_Server
            End Get
            Set(ByVal value As String)
                m_Server = value
            End Set
        End Property


        Public Property Port() As Integer
            Get
                Return m_Port
            End Get
            Set(ByVal value As Integer)
                m_Port = value
            End Set
        End Property

    End Class

End Namespace
