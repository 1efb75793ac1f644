' Three commands collapse a TreeView to different depths while keeping the same node at the top of
' the view. Each one wraps its change in BeginUpdate and EndUpdate and restores TopNode afterward.
' Each one leaves Redo and Undo empty. Collapse(True) closes a node together with all of its
' descendants.
Imports System.Windows.Forms.TreeView

Namespace Command.UI
Public Class CollapseLevel1Command
    Inherits Command

    Private m_View As TreeView
    Public Sub New(ByRef view As TreeView)
        MyBase.New("")
        m_View = view
    End Sub

    Public Overrides Sub Execute()

        ' Saved before collapsing, because collapsing can move the scroll position. Restoring it
        ' afterward keeps the view from jumping.
        Dim TopNode As TreeNode = m_View.TopNode

        m_View.BeginUpdate()
        collapseLevel(m_View.Nodes)
        m_View.TopNode = TopNode

        m_View.EndUpdate()


    End Sub

    ''' <summary>
    ''' Walks the whole tree. Every node at Level 2, the third tier, collapses with all its
    ''' descendants, while levels 0 and 1 keep their state. The walk still descends into nodes that
    ''' were just collapsed.
    ''' </summary>
    Private Sub collapseLevel(ByRef nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes

            If node.Level = 2 Then
                node.Collapse(True)
            End If

            If node.Nodes.Count > 0 Then
                collapseLevel(node.Nodes)
            End If
        Next
    End Sub

    Public Overrides Sub Redo()
    End Sub

    Public Overrides Sub Undo()
    End Sub
End Class

Public Class CollapseLevel2Command
    Inherits Command

    Private m_View As TreeView
    Public Sub New(ByRef view As TreeView)
        MyBase.New("")
        m_View = view
    End Sub

    Public Overrides Sub Execute()

        Dim TopNode As TreeNode = m_View.TopNode

        m_View.BeginUpdate()
        collapseLevel(m_View.Nodes)
        m_View.TopNode = TopNode

        m_View.EndUpdate()


    End Sub

    Private Sub collapseLevel(ByRef nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes

            ' Level 3 here, so the fourth tier and everything below it collapse, while levels 0 to
            ' 2 keep their state.
            If node.Level = 3 Then
                node.Collapse(True)
            End If

            If node.Nodes.Count > 0 Then
                collapseLevel(node.Nodes)
            End If
        Next
    End Sub

    Public Overrides Sub Redo()
    End Sub

    Public Overrides Sub Undo()
    End Sub
End Class

Public Class CollapseAllCommand
    Inherits Command

    Private m_View As TreeView
    Public Sub New(ByRef view As TreeView)
        MyBase.New("")
        m_View = view
    End Sub

    Public Overrides Sub Execute()

        Dim TopNode As TreeNode = m_View.TopNode

        m_View.BeginUpdate()
        m_View.CollapseAll()
        ' After CollapseAll, only the first root is reopened to show its direct children. The
        ' Count check keeps an empty tree from failing on Nodes(0).
        If m_View.Nodes.Count > 0 Then m_View.Nodes(0).Expand()
        m_View.TopNode = TopNode

        m_View.EndUpdate()
    End Sub

    Public Overrides Sub Redo()
    End Sub

    Public Overrides Sub Undo()
    End Sub
End Class
End Namespace
