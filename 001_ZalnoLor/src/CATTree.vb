' Fills a TreeView from a CatComp through a CATDataProvider, then expands nodes down to a
' configurable depth. Setting either DataProvider or Component links the provider's View back to
' this tree and calls OnInitialize, which does nothing until both a component and a provider
' exist. Component creates a default provider when none was set.
Imports ZalnoLor.Data

Public Class CATTree
    Inherits TreeView

    Private m_DataProvider As CATDataProvider
    Private m_Component As CatComp
    ''' <summary>
    ''' Nodes whose Level is below this value are expanded, so the default 1 expands only root nodes
    ''' at Level 0.
    ''' </summary>
    Private m_ExpandLevel As Integer = 1


    Public Sub New()

    End Sub

    <ComponentModel.Browsable(False)> _
    WriteOnly Property DataProvider() As CATDataProvider
        Set(ByVal value As CATDataProvider)
            ' The value must not be Nothing, because its View is set on the next line.
            m_DataProvider = value
            m_DataProvider.View = Me
            Me.OnInitialize()
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Property ExpandLevel() As Integer
        Get
            Return m_ExpandLevel
        End Get
        Set(ByVal value As Integer)
            ' A change does not touch existing nodes; it takes effect on the next OnInitialize.
            m_ExpandLevel = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property Component() As CatComp
        Get
            Return m_Component
        End Get
        Set(ByVal value As CatComp)
            m_Component = value

            If m_DataProvider Is Nothing Then
                m_DataProvider = New CATDataProvider
                m_DataProvider.View = Me
            End If

            OnInitialize()
        End Set
    End Property


    Private Sub OnInitialize()
        If (m_Component Is Nothing) Or (m_DataProvider Is Nothing) Then
            Return
        End If
        m_DataProvider.Provide(m_Component)

        ' Runs after Provide so that it walks the nodes the provider has just added.
        Me.Expand() 'Expand Nodes
    End Sub

    Private Sub Expand()
        Me.SuspendLayout()
        For Each Node As TreeNode In Nodes
            Expand(Node)
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Visits every node. With ExpandLevel 2, levels 0 and 1 are expanded and deeper nodes are left
    ''' as they are, since this only expands and never collapses.
    ''' </summary>
    Private Sub Expand(ByRef node As TreeNode)
        If node.Level < m_ExpandLevel Then
            node.Expand()
        End If
        For Each child As TreeNode In node.Nodes
            Expand(child)
        Next
    End Sub

End Class
