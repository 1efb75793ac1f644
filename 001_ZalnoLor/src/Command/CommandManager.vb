' Runs commands either at once through Execute or queued through addCommand. A queue is then
' worked off by executeJobs on the calling thread or by executeJobsThread on a worker. Both paths
' lock CATIA window updates around the work and raise OnJobCompleted after commands have run. The
' queue also serves as the lock for m_Thread, so starting a worker and a worker deciding to stop
' cannot overlap. Undo and Redo move commands between two stacks; the queued path never pushes
' anything onto the undo stack.
Imports ZalnoLor.Data
Imports ZalnoLor.Status
Imports ZalnoLor.Report
Imports ZalnoLor.Catia.Control
Imports ZalnoLor.Catia.Control.View
Imports ZalnoLor.Environment


Imports System.Threading

Namespace Command
    Public Class CommandManager

#Region "Events"

        ' Events
        Public Event OnExecutingCommand(ByRef cmd As Command)

        Public Event onAddedCommand(ByRef cmd As Command)

        Public Event onJobStarting(ByRef cmd As Command)

        Public Event OnJobCompleted()

#End Region

#Region "private elements"

        'Singleton
        Private Shared m_Instance As CommandManager = Nothing

        ''' <summary>
        ''' The worker started by executeJobsThread; that worker sets it back to Nothing under the
        ''' queue's lock when it finds the queue empty.
        ''' </summary>
        Private m_Thread As Thread

        'References
        Private m_Catia As ZalnoLor.Environment.Catia = ZalnoLor.Environment.Catia.GetInstance

        'Statustransfer
        Private m_Status As StatusManager

        'Errorreports
        Private m_ErrorReport As IErrorReport

        ''' <summary>
        ''' Commands waiting to run, in arrival order; also the object that every SyncLock in this
        ''' class locks on.
        ''' </summary>
        Private m_JobList As New Queue(Of Command)
        Private m_UndoList As New Stack(Of Command)
        Private m_RedoList As New Stack(Of Command)

#End Region

#Region "Constructors"

        Private Sub New()
        End Sub

#End Region

#Region "Properties"

        Public WriteOnly Property StatusManager() As Status.StatusManager
            Set(ByVal value As Status.StatusManager)
                m_Status = value
            End Set
        End Property

        ''' <summary>
        ''' Creates the instance on the first call and returns that same instance afterwards.
        ''' </summary>
        Public Shared Function GetInstance() As CommandManager

            If m_Instance Is Nothing Then m_Instance = New CommandManager

            Return m_Instance

        End Function

        Public Property ErrorReport() As IErrorReport
            Set(ByVal value As IErrorReport)
                m_ErrorReport = value
            End Set
            Get
                Return m_ErrorReport
            End Get
        End Property

#End Region

#Region "At Once"

        Public Sub Execute(ByRef cmd As Command)

            ' Unlike queued jobs, an exception from cmd.Execute here reaches the caller after the
            ' Finally unlocks, and in that case OnJobCompleted is not raised and nothing is pushed
            ' for undo.
            m_Catia.LockWindowUpdate()

            Try

                If Not m_Status Is Nothing Then m_Status.showMessage(cmd.Message)

                'Ausführen
                cmd.Execute()

                'Undo
                If cmd.CanUndo = True Then
                    m_UndoList.Push(cmd)
                End If

                RaiseEvent OnJobCompleted()

            Finally

                ' A command that throws still releases the window lock.
                m_Catia.UnlockWindowUpdate()

            End Try

        End Sub

#End Region

#Region "Addtocue"

        Public Sub addCommand(ByRef cmd As Command)

            ' The event fires before the command is queued and outside the lock.
            RaiseEvent onAddedCommand(cmd)

            SyncLock m_JobList
                m_JobList.Enqueue(cmd)
            End SyncLock

        End Sub

#End Region

#Region "execute Jobs"

        Public Sub executeJobs()

            ' Runs the queue on the calling thread and returns once the queue is empty.
            executeJobList()

        End Sub

        ''' <summary>
        ''' Starts a worker only when none is running. A running worker also takes commands queued
        ''' meanwhile, since it dequeues until the queue is empty; a worker that finds the queue
        ''' empty clears m_Thread under the queue's lock before it leaves. Its events and message
        ''' boxes come from that worker thread.
        ''' </summary>
        Public Sub executeJobsThread()

            'Warteschlange wird mit Thread bearbeitet
            SyncLock m_JobList

                If m_Thread Is Nothing Then

                    m_Thread = New Thread(AddressOf Me.executeJobList)
                    m_Thread.Start()

                Else

                    ' A finished thread object is replaced rather than restarted, because a .NET
                    ' Thread cannot be started a second time.
                    If m_Thread.IsAlive = False Then

                        m_Thread = New Thread(AddressOf Me.executeJobList)
                        m_Thread.Start()

                    End If

                End If

            End SyncLock

        End Sub

        Private Sub executeJobList()

            ' The window lock is taken before the queue is checked, so the empty-queue exit below
            ' must unlock it as well.
            m_Catia.LockWindowUpdate()

            Dim cmd As Command

            SyncLock m_JobList
                If m_JobList.Count = 0 Then
                    ' Only the worker clears m_Thread; a run from executeJobs on another thread
                    ' leaves it unchanged.
                    If m_Thread Is Thread.CurrentThread Then m_Thread = Nothing
                    m_Catia.UnlockWindowUpdate()
                    Return
                End If

                cmd = m_JobList.Dequeue
            End SyncLock

            ' The next command is dequeued only after the previous one finishes, so commands run
            ' one at a time in queue order on this thread.
            While Not cmd Is Nothing

                RaiseEvent onJobStarting(cmd)
                RaiseEvent OnExecutingCommand(cmd)

                'Ausführen
                Try

                    ' Errors are caught per command: the message box blocks this thread until it
                    ' is dismissed, and then the next queued command runs.
                    cmd.Execute()

                Catch ex As Exception

                    'ErrorReport
                    System.Windows.Forms.MessageBox.Show(ex.Message & System.Environment.NewLine & ex.StackTrace, _
                    "Error", _
                    System.Windows.Forms.MessageBoxButtons.OK, _
                    System.Windows.Forms.MessageBoxIcon.Error)

                End Try

                SyncLock m_JobList
                    ' Because the emptiness check and the clearing of m_Thread happen in the same
                    ' lock as the dequeue, a later executeJobsThread call finds m_Thread Nothing
                    ' or dead and starts a fresh worker instead of relying on this one.
                    If m_JobList.Count = 0 Then

                        cmd = Nothing
                        If m_Thread Is Thread.CurrentThread Then m_Thread = Nothing

                    Else

                        cmd = m_JobList.Dequeue

                    End If
                End SyncLock

            End While

            ' Reached only when at least one command was dequeued; an empty queue returns earlier
            ' without raising this event.
            RaiseEvent OnJobCompleted()

            m_Catia.UnlockWindowUpdate()

        End Sub

#End Region

#Region "Undo - Redo"

        Public Sub Undo()

            ' Pops the most recent undoable command, reverts it and makes it available to Redo.
            If m_UndoList.Count = 0 Then Return

            Dim cmd As Command = m_UndoList.Pop()

            If Not cmd Is Nothing Then

                cmd.Undo()
                m_RedoList.Push(cmd)

            End If

        End Sub

        Public Sub Redo()

            If m_RedoList.Count = 0 Then Return

            Dim cmd As Command = m_RedoList.Pop()

            If Not cmd Is Nothing Then

                ' Redo calls Execute again rather than the command's Redo, and puts the command
                ' back onto the undo stack.
                cmd.Execute()
                m_UndoList.Push(cmd)

            End If
        End Sub

#End Region

    End Class
End Namespace
