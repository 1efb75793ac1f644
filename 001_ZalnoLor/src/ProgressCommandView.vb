Imports ZalnoLor.Status.View

''' <summary>
''' One progress row, a message label plus a bar, updated from any thread through the status view
''' interface.
''' </summary>
Public Class ProgressCommandView
    Implements ZalnoLor.Status.View.StatusViewInterface

    Private Delegate Sub onStartedDelegate(ByVal count As Integer)
    Private Delegate Sub performStepDelegate()
    Private Delegate Sub setMessageDelegate(ByVal msg As String)
    Private m_Count As Integer = 0
    Private m_Step As Integer = 0

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub doNextStep()
        If Me.InvokeRequired Then
            Me.Invoke(New performStepDelegate(AddressOf doNextStep))
        Else
            m_Step += 1
            ' Started with 0 means the size is not known: the steps are taken without a percentage.
            If m_Count = 0 Then Return
            ' VB "/" divides as floating point: with count 8 after 3 steps, 3/8*100 = 37.5, the
            ' bar gets 37 and the text shows "37.5 %".
            Dim value As Single = (m_Step / m_Count) * 100
            Dim realValue As Integer = Int(value)
            ' The bar is set only when the whole-number percent changes; the text updates on every
            ' step.
            If Not realValue = CTRL_PB_PROGRESS.Value Then
                CTRL_PB_PROGRESS.Value = realValue
            End If

            CTRL_PB_PROGRESS.ProgressText = String.Format("{0:F1} %", value)
        End If
    End Sub

    Private Sub setMessage(ByVal msg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New setMessageDelegate(AddressOf setMessage), msg)
        Else
            CTRL_TB_LABEL.Text = msg
            Me.Invalidate()
        End If
    End Sub

    Private Sub onStarted(ByVal count As Integer)
        ' Not marshalled, because it only stores the count and the step and touches no control.
        m_Count = count
        m_Step = 0
    End Sub

    Public Sub Finished() Implements ZalnoLor.Status.View.StatusViewInterface.Finished
    End Sub

    Property Message()
        Get
            Return CTRL_TB_LABEL.Text
        End Get
        Set(ByVal value)
            setMessage(value)
        End Set
    End Property

    Public Sub ProgressStep() Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
        doNextStep()
    End Sub

    ''' <summary>
    ''' The message is ignored; this overload advances exactly like the one without it.
    ''' </summary>
    Public Sub ProgressStep(ByVal msg As String) Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
        doNextStep()
    End Sub

    Public Sub Started(ByVal count As Integer) Implements ZalnoLor.Status.View.StatusViewInterface.Started
        onStarted(count)
    End Sub

    Private Sub ProgressCommandView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
