Public Class CATDataProvider
    
    Protected m_View As TreeView

    Public WriteOnly Property View() As TreeView
        Set(ByVal value As TreeView)
            m_View = value
        End Set
    End Property


    ''' <summary>
    ''' Create new Node and declare as Holder Class for ZalnoLor.Data.CatComp Instance
    ''' </summary>
    ''' <param name="item">Holder Class holding an ZalnoLor.Data.CatComp instance</param>
    ''' <param name="name">Name oft the TreeView Node</param>
    ''' <returns>TreeNode with the item as Tag</returns>
    Private Function CreateNode(ByRef item As Object, ByVal name As String) As TreeNode
        Dim newnode As TreeNode = New TreeNode(name)
        newnode.Tag = item
        Return newnode
    End Function

    ''' <summary>
    ''' Fill TreeView m_View with CATComp Product Structure
    ''' </summary>
    ''' <param name="item">ZalnoLor.Data.CatComp to provide</param>
    Public Overridable Sub Provide(ByRef item As Data.CatComp)
        'TreeView initialisieren
        m_View.Nodes.Clear()

        ' The tree is cleared first, so passing Nothing leaves an empty view. View must be set
        ' before calling.
        If item Is Nothing Then Return
        ' Every node's Tag holds its CatComp, so handlers can get the object back from a selected
        ' node.
        Dim newNode As TreeNode = CreateNode(item, item.PartName)
        m_View.SuspendLayout()
        If TypeOf item Is Data.CatProduct Then GenerateTree(newNode, item)
        m_View.Nodes.Add(newNode)
        m_View.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Depth-first: each child's subtree is built before the child is added to its parent node.
    ''' </summary>
    Private Sub GenerateTree(ByRef node As TreeNode, ByRef parent As Data.CatProduct)
        For Each p As Data.CatComp In parent
            Dim newNode As TreeNode = CreateNode(p, p.PartName)
            If TypeOf p Is Data.CatProduct Then GenerateTree(newNode, p)
            node.Nodes.Add(newNode)
        Next
    End Sub

End Class
