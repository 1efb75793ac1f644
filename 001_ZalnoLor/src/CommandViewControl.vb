' Shows one ProgressCommandView per running command in CTRL_TBL_JOBS, driven by events from the
' shared CommandManager. On OnExecutingCommand, a command with Show set gets a new view as its
' StatusView, and the command then reports its progress through that view. On OnJobCompleted, all
' views are removed at once. The events may arrive on worker threads, so AddControl and removeAll
' re-invoke themselves on the UI thread. Handlers are added in the constructor and removed on
' Disposed.
Imports ZalnoLor.Status.View
Imports ZalnoLor.Command

Public Class CommandViewControl


    Private m_CmdManager As CommandManager
    Private m_ControlCount As Integer = 0


    Public Sub New()
        InitializeComponent()
        Me.init()

    End Sub

    Private Sub init()
        m_CmdManager = CommandManager.GetInstance()
        AddHandler m_CmdManager.OnExecutingCommand, AddressOf OnExecutingCommandEvent
        AddHandler m_CmdManager.OnJobCompleted, AddressOf OnJobCompletedEvent
    End Sub

    Private Sub CommandViewControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The shared CommandManager outlives this control.
        RemoveHandler m_CmdManager.OnExecutingCommand, AddressOf OnExecutingCommandEvent
        RemoveHandler m_CmdManager.OnJobCompleted, AddressOf OnJobCompletedEvent
    End Sub

    Private Delegate Sub addControlDelegate(ByRef control As ProgressCommandView)
    Private Delegate Sub removeAllDelegate()

    Private Sub OnExecutingCommandEvent(ByRef cmd As Command.Command)
        ' Commands with Show set to False get no view, and their StatusView is left unchanged.
        If Not cmd.Show Then
            Return
        End If
        Dim statusView As ProgressCommandView = New ProgressCommandView()
        cmd.StatusView = statusView
        statusView.Message = cmd.Message
        statusView.Visible = True
        statusView.Dock = DockStyle.Fill
        AddControl(statusView)
    End Sub

    Private Sub OnJobCompletedEvent()
        removeAll()
    End Sub

    Private Sub removeAll()
        If Me.InvokeRequired Then
            ' Invoke blocks the calling thread until the UI thread has run the call.
            Me.Invoke(New removeAllDelegate(AddressOf removeAll))
        Else
            ' Resets RowCount along with clearing the controls, so the next job starts from an
            ' empty table.
            CTRL_TBL_JOBS.RowCount = 0
            CTRL_TBL_JOBS.Controls.Clear()
        End If

    End Sub
    Private Sub AddControl(ByRef ctrl As ProgressCommandView)
        If Me.InvokeRequired Then
            ' Same marshalling as removeAll, with the view passed as the delegate's argument.
            Me.Invoke(New addControlDelegate(AddressOf AddControl), ctrl)
        Else
            CTRL_TBL_JOBS.Controls.Add(ctrl)
            Me.CTRL_TBL_JOBS.Invalidate()
        End If
    End Sub

End Class
