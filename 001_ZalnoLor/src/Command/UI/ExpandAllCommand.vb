' Provides three tree view commands that expand nodes: one expands levels 0 and 1, one expands up
' to level 2, and one expands every node. Each command keeps the first visible node and suspends
' redrawing while it expands. It then restores that node as TopNode before redrawing resumes. None
' of the three supports undo.
Imports ZalnoLor.Data
Imports System.Windows.Forms

Namespace Command.UI

    Public Class ExpandLevel1Command
        Inherits Command


        Private m_View As TreeView

        Public Sub New(ByRef view As TreeView)
            MyBase.New("")

            m_View = view

        End Sub

        Public Overrides Sub Execute()

            Dim topNode As TreeNode = m_View.TopNode

            m_View.BeginUpdate()

            expandLevel(m_View.Nodes)

            ' Puts the node that was first visible back at the top, since expanding nodes above it
            ' would otherwise push it down the view.
            m_View.TopNode = topNode

            m_View.EndUpdate()

        End Sub

        Private Sub expandLevel(ByRef nodes As TreeNodeCollection)

            Dim node As TreeNode
            For Each node In nodes

                ' Nodes deeper than level 1 are visited but not touched, so they keep whatever
                ' expanded state they already had.
                If node.Level <= 1 Then node.Expand()

                If node.Nodes.Count > 0 Then Me.expandLevel(node.Nodes)

            Next

        End Sub

#Region "Undo - Redo"

        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub

#End Region

    End Class

    Public Class ExpandLevel2Command
        Inherits Command

        Private m_View As TreeView

        Public Sub New(ByRef view As TreeView)

            MyBase.New("")

            m_View = view

        End Sub

        Public Overrides Sub Execute()

            Dim topNode As TreeNode = m_View.TopNode

            m_View.BeginUpdate()

            expandLevel(m_View.Nodes)

            m_View.TopNode = topNode

            m_View.EndUpdate()

        End Sub

        Private Sub expandLevel(ByRef nodes As TreeNodeCollection)

            Dim node As TreeNode
            For Each node In nodes

                ' Level is zero-based, so root nodes are 0 and this expands the top three levels.
                If node.Level <= 2 Then node.Expand()

                If node.Nodes.Count > 0 Then Me.expandLevel(node.Nodes)

            Next

        End Sub

#Region "Undo - Redo"

        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub

#End Region

    End Class

    Public Class ExpandAllCommand
        Inherits Command


        Private m_View As TreeView

        Public Sub New(ByRef view As TreeView)

            MyBase.New("")

            m_View = view

        End Sub

        Public Overrides Sub Execute()

            Dim topNode As TreeNode = m_View.TopNode

            m_View.BeginUpdate()

            ' ExpandAll expands nodes at every depth in a single call, so no recursion is needed
            ' here.
            m_View.ExpandAll()

            m_View.TopNode = topNode

            m_View.EndUpdate()

        End Sub

#Region "Undo - Redo"

        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub

#End Region

    End Class

End Namespace
