' Shows status text in a Windows Forms StatusStrip. StatusManager does the work: its first
' showMessage adds a "Status:" label and a message label to the strip, and later calls only
' replace the message label's text. Each call on a non-empty view also raises OnNewMessage.
' StatusMessage holds a message and a view reference for subclasses, and StatusProgressMessage
' adds a count and implements StatusViewInterface.
#Region "Imports"
Imports System.Windows.Forms
#End Region

Namespace Status.Messages
Public MustInherit Class StatusMessage
#Region "Member variables"

  Private m_Message As String
#End Region

#Region "Member Properties"
  Public WriteOnly Property StatusView() As ZalnoLor.Status.View.StatusViewInterface
    Set(ByVal value As ZalnoLor.Status.View.StatusViewInterface)
      m_StatusView = value
    End Set
  End Property
  Public ReadOnly Property Message() As String
    Get
      Return m_Message
    End Get
  End Property

#End Region

#Region "Protected member variables"

  ''' <summary>
  ''' Set through the write-only StatusView property, and protected so that subclasses can report to
  ''' the view.
  ''' </summary>
  Protected m_StatusView As ZalnoLor.Status.View.StatusViewInterface

#End Region

#Region "Constructors"

  Protected Sub New()
  End Sub
  Public Sub New(ByRef message As String)
    m_Message = message
  End Sub

#End Region

End Class

Public Class StatusProgressMessage
  Inherits StatusMessage
  Implements ZalnoLor.Status.View.StatusViewInterface

#Region "Member variables"

  Private m_Count As Integer
  Private m_Message As String
#End Region

#Region "Constructors"

  Public Sub New(ByRef message As String, ByVal count As Integer)
    MyBase.New(message)
    ' The base field is private, so this class keeps its own copy for the shadowing Message
    ' property.
    m_Message = message
    m_Count = count
  End Sub

#End Region

#Region "Member Properties"
  ''' <summary>
  ''' Shadows hides the base read-only String property. Callers holding a StatusMessage reference
  ''' still get the base value.
  ''' </summary>
  Public Shadows Property Message() As Object
    Get
      Return m_Message
    End Get
    Set(ByVal value As Object)
    End Set
  End Property

#End Region

#Region "StatusViewInterface"
  Public Sub Finished() Implements ZalnoLor.Status.View.StatusViewInterface.Finished
  End Sub
  Public Sub ProgressStep() Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
  End Sub
  Public Sub ProgressStep(ByVal msg As String) Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
  End Sub
  Public Sub Started(ByVal count As Integer) Implements ZalnoLor.Status.View.StatusViewInterface.Started
  End Sub
#End Region

End Class
End Namespace

Namespace Status
Public Class StatusManager

#Region "Com Events"

  Public Event OnNewMessage(ByRef message As String)


#End Region

#Region "Member Properties"
  Public Property View() As StatusStrip
    Get
      Return m_View
    End Get
    Set(ByVal value As StatusStrip)
      m_View = value
    End Set
  End Property
  Public Property StatusLabel() As ToolStripStatusLabel
    Get
      Return m_StatusLabel
    End Get
    Set(ByVal value As ToolStripStatusLabel)
      m_StatusLabel = value
    End Set
  End Property

#End Region

#Region "Member variables"

  Private m_View As StatusStrip
  Private m_StatusLabel As ToolStripStatusLabel
  Private m_MessageLabel As ToolStripStatusLabel

#End Region

#Region "Methods"
  Public Sub New(ByRef view As StatusStrip)

    m_View = view

  End Sub
  ''' <summary>
  ''' Labels are only created while StatusLabel is unset; later calls show their message in the
  ''' message label.
  ''' </summary>
  Public Sub showMessage(ByRef message As String)
    ' Without a strip nothing happens, and OnNewMessage is not raised.
    If m_View Is Nothing Then Return

    If m_StatusLabel Is Nothing Then
      createStatusLabel(message)
    Else
      ' m_MessageLabel is assigned only in createStatusLabel, so this branch relies on that method
      ' having run first.
      m_MessageLabel.Text = message
    End If
    RaiseEvent OnNewMessage(message)

  End Sub
  Public Sub createStatusLabel(ByRef message As String)
    ' Each call appends two new labels and replaces both references. Earlier labels stay in the
    ' strip.
    m_StatusLabel = New ToolStripStatusLabel("Status:")
    m_MessageLabel = New ToolStripStatusLabel(message)
    m_View.Items.Add(m_StatusLabel)
    m_View.Items.Add(m_MessageLabel)

  End Sub

#End Region

End Class


End Namespace
