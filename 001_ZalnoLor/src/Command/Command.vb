' Abstract base for the commands that CommandManager runs. It holds the message shown when a
' command starts, the undo flag the manager checks after Execute, an optional status view and an
' error report. Subclasses supply Execute, Undo and Redo and set the protected fields they need.
Namespace Command

    Public MustInherit Class Command

#Region "Member"

        ''' <summary>
        ''' Stays False unless a subclass sets it; CommandManager.Execute pushes a command onto its
        ''' undo stack only when this is True.
        ''' </summary>
        Protected m_CanUndo As Boolean = False
        Protected m_Message As String
        Protected m_Show As Boolean = True
        Protected m_StatusView As ZalnoLor.Status.View.StatusViewInterface
        ''' <summary>
        ''' Read by CatiaCommand.iterate, where True walks a product's children from the last index
        ''' down to the first.
        ''' </summary>
        Protected m_BackToFrontDirection As Boolean = True
        Private m_ErrorReport As ZalnoLor.Report.IErrorReport

#End Region

#Region "Abstract Methods"

        Public MustOverride Sub Execute()
        Public MustOverride Sub Undo()
        Public MustOverride Sub Redo()

#End Region

#Region "Properties"

        Public ReadOnly Property Show() As Boolean
            Get
                Return m_Show
            End Get
        End Property

        Public Property ErrorReport() As ZalnoLor.Report.IErrorReport
            Protected Get
                ' The getter is protected and never returns Nothing: when no report was set, a
                ' NullErrorReport is created on the first read and then kept.
                If m_ErrorReport Is Nothing Then m_ErrorReport = New ZalnoLor.Report.NullErrorReport()
                Return m_ErrorReport
            End Get
            Set(ByVal value As ZalnoLor.Report.IErrorReport)
                m_ErrorReport = value
            End Set
        End Property

        Public Property StatusView() As ZalnoLor.Status.View.StatusViewInterface
            Get
                Return m_StatusView
            End Get
            Set(ByVal value As ZalnoLor.Status.View.StatusViewInterface)
                m_StatusView = value
            End Set
        End Property

#End Region

#Region "Constructors"

        Public Sub New(ByVal command As String)
            ' The command text becomes Message, which CommandManager.Execute passes to the status
            ' manager before running the command.
            m_Message = command
        End Sub

#End Region

#Region "Public Elements"

        Public ReadOnly Property Message() As String
            Get
                Return m_Message
            End Get
        End Property

        Public ReadOnly Property CanUndo() As Boolean
            Get
                Return m_CanUndo
            End Get
        End Property

#End Region

    End Class

End Namespace
