' Shows a product structure of CatProduct and CatComp items in a TreeView, where the current
' ProductFilter decides each node's text and style. The toolbar offers expand and collapse levels,
' a choice of filter, marking of matching products, and a switch to a flat error list. Setting
' ProductComponent builds the nodes recursively, each tagged with its CatComp, and adds the root.
' Later refreshes walk the existing nodes and run the filter on them again rather than rebuilding.
' Most tree helpers check InvokeRequired and marshal onto the tree's thread, so refreshes may
' start on a worker thread.
Imports ZalnoLor.Data
Imports ZalnoLor.UI.Filter

Namespace UI
Public Class ProductTree
    Inherits UserControl
    Implements View.IProductView

#Region "Function imports"
    ''' <summary>
    ''' The high bit (&amp;H8000) of the result is set while the key is down; AfterSelect tests it
    ''' for the left Control key.
    ''' </summary>
    Declare Auto Function GetAsyncKeyState Lib "user32.dll" (ByVal vkey As Integer) As Short
#End Region
#Region "Event: OnUpdateClick"
    Public Event OnUpdateClick()
#End Region
    ''' <summary>
    ''' Carries the PartName of the node the user picked, through the interface's selection event.
    ''' </summary>
    Private Event OnSelectedItemChanged As View.IProductView.OnSelectionChangedEventHandler Implements View.IProductView.OnSelectionChanged
#Region "members"
    ''' <summary>
    ''' Expand and collapse actions are handed to this manager as command objects rather than run on
    ''' the tree directly.
    ''' </summary>
    Private m_CommandManager As Command.CommandManager
    Private m_Products As CatComp
    ''' <summary>
    ''' Gives each node its text and style through Filter(node, comp); it is replaced whenever the
    ''' user picks another filter.
    ''' </summary>
    Private m_Filter As UI.Filter.ProductFilter
    ''' <summary>
    ''' Created once, bound to CTRL_TREE and handed to each filter chosen by a filter button, so
    ''' switching filters keeps the same style object.
    ''' </summary>
    Private m_StyleFilter As UI.Filter.StyleFilter
    ''' <summary>
    ''' Read by SelectProductContaining, which stops at the next node once this is False; set
    ''' through UpdateThread.
    ''' </summary>
    Private m_Running As Boolean = False
    ''' <summary>
    ''' Each call of initializeProductTree assigns this, and the outermost call finishes last, so it
    ''' ends as the top-level node of the latest build; Show all adds it back.
    ''' </summary>
    Private m_TempTreeNode As TreeNode
    ''' <summary>
    ''' Nothing means the next ShowStructureError clears the tree and builds the list from scratch;
    ''' otherwise it only adds and removes the entries that changed.
    ''' </summary>
    Private m_ErrorList As List(Of TreeNode)
    ''' <summary>
    ''' True from Show errors until Show all; while set, UpdateView refreshes the error list instead
    ''' of the structure.
    ''' </summary>
    Private m_bErrorMode As Boolean = False
#End Region
#Region "Properties"

    Public WriteOnly Property Filter() As UI.Filter.ProductFilter
        Set(ByVal value As UI.Filter.ProductFilter)
            m_Filter = value
            ' Reruns the new filter over the current nodes at once, so their text changes without
            ' a rebuild.
            updateProductTree()
        End Set
    End Property
    Public Property UpdateThread() As Boolean Implements View.IProductView.UpdateThread
        Get
            Return m_Running
        End Get
        Set(ByVal value As Boolean)
            m_Running = value
        End Set
    End Property
    Public Property ProductComponent() As CatProduct Implements View.IProductView.ProductComponent
        Get
            Return m_Products
        End Get
        Set(ByVal value As CatProduct)
            ' Building also clears the view, so the old nodes are gone before the new root is
            ' added; expanding first makes the first level visible once it is added.
            Dim pNode As TreeNode = initializeProductTree(value)
            pNode.Expand()
            m_Products = value
            ' The tree now holds the new product, so error mode builds its list anew.
            m_ErrorList = Nothing
            ' Brackets the add with BeginUpdate and EndUpdate on the tree's thread so it repaints
            ' once.
            BeginUpdateThreadSafe()
            addNode(CTRL_TREE.Nodes, pNode)
            EndUpdateThreadSafe()
        End Set
    End Property

#End Region

    'CONSTRUCTOR
    Public Sub New()
        InitializeComponent()
        initiate()
    End Sub
    'INITIALIZE
    Private Sub initiate()
        m_CommandManager = Command.CommandManager.GetInstance
        ' m_Filter must exist before setStyleFilter, which assigns the style filter to it.
        m_Filter = New UI.Filter.PartNameFilter
        setStyleFilter()
        ' Each split button's Tag holds its currently chosen menu item; the starting choices E1
        ' and C1 are hidden from their dropdowns because the buttons already stand for them.
        CTRL_EXPAND.Tag = CTRL_E1
        CTRL_COLLAPSE.Tag = CTRL_C1
        CTRL_E1.Visible = False
        CTRL_C1.Visible = False
        setLocales()
    End Sub
    Private Sub setLocales()
        ' Throws when no preset language is set; any preset other than English, in any case, gets
        ' the German texts.
        If String.IsNullOrEmpty(Locale.LanguageCollection.Preset) Then Throw New InvalidOperationException("default language not set")
        If Locale.LanguageCollection.Preset.ToUpper.Equals("ENGLISH") Then
            CTRL_TB_SHOW_ALL.ToolTipText = "Show all"
            CTRL_TB_SHOW_ERRORS.ToolTipText = "Show errors"

        Else
            CTRL_TB_SHOW_ALL.ToolTipText = "Alles anzeigen"
            CTRL_TB_SHOW_ERRORS.ToolTipText = "Fehler anzeigen"
        End If
    End Sub
    Private Sub setStyleFilter()
        m_StyleFilter = New UI.Filter.StyleFilter
        m_StyleFilter.ProductTree = CTRL_TREE
        m_Filter.StyleFilter = m_StyleFilter
    End Sub
    'DELEGATES
    Private Delegate Sub addNodeDelegate(ByRef nodes As TreeNodeCollection, ByRef node As TreeNode)
    ''' <summary>
    ''' Calls itself on the tree's thread through Invoke when called from another thread, so the add
    ''' happens on the UI thread.
    ''' </summary>
    Private Sub addNode(ByRef nodes As TreeNodeCollection, ByRef node As TreeNode)
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New addNodeDelegate(AddressOf addNode), nodes, node)
        Else
            nodes.Add(node)
        End If
    End Sub

    ''' <summary>
    ''' Product items recurse into a subtree, and all other items become leaves named by PartName.
    ''' For example, root A holding product B, which holds part C, gives A → B → C. The
    ''' clearTreeView call at every level only empties CTRL_TREE, not the nodes being built.
    ''' </summary>
    Private Function initializeProductTree(ByRef pr As CatProduct) As TreeNode
        clearTreeView()
        Dim parentNode As New TreeNode
        parentNode.Tag = pr
        parentNode.Name = pr.PartName
        changeNodeText(parentNode, pr)
        For Each product As CatComp In pr.Items
            If TypeOf product Is CatProduct Then
                Dim newPr As TreeNode = initializeProductTree(product)
                parentNode.Nodes.Add(newPr)
            Else
                Dim cNode As New TreeNode
                cNode.Tag = product
                cNode.Name = product.PartName
                changeNodeText(cNode, product)
                parentNode.Nodes.Add(cNode)
            End If
        Next
        m_TempTreeNode = parentNode
        Return parentNode
    End Function

    'METHODS
    Private Sub updateProductTree()
        BeginUpdateThreadSafe()
        updateProductTree(CTRL_TREE.Nodes)
        EndUpdateThreadSafe()

    End Sub
    Private Sub updateProductTree(ByRef node As TreeNode)
        ' Refreshes this node, then its children; each expanded child is walked further.
        changeNodeText(node, CType(node.Tag, CatComp))
        If node.Nodes.Count > 0 Then
            updateProductTree(node.Nodes)
        End If

    End Sub
    ''' <summary>
    ''' Refreshes the text of every node in the collection but descends only into expanded nodes.
    ''' For example, with A expanded and B collapsed, B's text is updated but B's children are not;
    ''' BeforeExpand refreshes them when B opens.
    ''' </summary>
    Private Sub updateProductTree(ByRef nodes As TreeNodeCollection)
        For Each u As TreeNode In nodes
            Dim prComp As CatComp = CType(u.Tag, CatComp)
            changeNodeText(u, prComp)
            If u.Nodes.Count > 0 Then
                If NodeExpanded(u) Then
                    updateProductTree(u.Nodes)
                End If
            End If
        Next

    End Sub
    Private Delegate Sub ClearTreeViewDelegate()
    Private Sub clearTreeView()
        If Me.InvokeRequired Then
            Me.Invoke(New ClearTreeViewDelegate(AddressOf clearTreeView))
        Else
            CTRL_TREE.Nodes.Clear()
        End If
    End Sub

    ''' <summary>
    ''' In error mode only the error list is refreshed and the selected count is left as it is.
    ''' </summary>
    Public Sub UpdateView() Implements View.IProductView.UpdateView
        If m_bErrorMode Then
            ShowStructureError()
            Return
        End If
        updateProductTree()
        getSelectedProductsCount()
    End Sub
    ''' <summary>
    ''' Counts selected items across the whole CatComp.Products collection, not just nodes in the
    ''' tree, and writes the label on its own thread through Invoke.
    ''' </summary>
    Private Sub getSelectedProductsCount()
        Dim count As Integer = 0
        For Each u As CatComp In CatComp.Products
            If u.Selected Then
                count += 1
            End If
        Next
        CTRL_LB_SELECTED_COUNT.Invoke(Sub()
                                          CTRL_LB_SELECTED_COUNT.Text = count.ToString
                                      End Sub)
    End Sub

    Private Sub CTRL_TREE_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles CTRL_TREE.BeforeExpand
        updateProductTree(e.Node)

    End Sub


    Private Delegate Sub ChangeNodeTextDelegate(ByRef node As TreeNode, ByRef catproduct As CatComp)

    ''' <summary>
    ''' All text and style decisions go through the current filter; this only moves the call onto
    ''' the tree's thread.
    ''' </summary>
    Private Sub changeNodeText(ByRef node As TreeNode, ByRef catproduct As CatComp)
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New ChangeNodeTextDelegate(AddressOf changeNodeText), node, catproduct)
        Else
            m_Filter.Filter(node, catproduct)
        End If


    End Sub
    'Helpers
    Private Delegate Function NodeExpandedDelegate(ByRef node As TreeNode) As Boolean
    Private Function NodeExpanded(ByRef node As TreeNode) As Boolean
        If CTRL_TREE.InvokeRequired Then
            ' Invoke returns Object; the function's Boolean return type converts it.
            Return CTRL_TREE.Invoke(New NodeExpandedDelegate(AddressOf NodeExpanded), node)
        Else
            Return node.IsExpanded
        End If
    End Function

    ''' <summary>
    ''' The button face runs the last chosen menu item again: that item's Tag gives 0 for level 1, 1
    ''' for level 2 and 2 for all. Any other Tag does nothing.
    ''' </summary>
    Private Sub CTRL_EXPAND_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTRL_EXPAND.ButtonClick
        Dim item As ToolStripMenuItem = sender.Tag
        Dim level As Object = item.Tag
        If level = 0 Then
            m_CommandManager.Execute(New Command.UI.ExpandLevel1Command(CTRL_TREE))
        ElseIf level = 1 Then
            m_CommandManager.Execute(New Command.UI.ExpandLevel2Command(CTRL_TREE))
        ElseIf level = 2 Then
            m_CommandManager.Execute(New Command.UI.ExpandAllCommand(CTRL_TREE))
        End If
    End Sub

    ''' <summary>
    ''' Makes the clicked item the button's current choice, hides it and shows the previous one
    ''' again. For example, starting from E1 and choosing E2 hides E2, shows E1 and gives the button
    ''' E2's text and image.
    ''' </summary>
    Private Sub MenuItem_Click(sender As Object, e As System.EventArgs) Handles CTRL_E1.Click, CTRL_E2.Click, CTRL_EA.Click
        Dim tag As ToolStripMenuItem = CTRL_EXPAND.Tag
        CTRL_EXPAND.Tag = sender
        CTRL_EXPAND.Text = sender.Text
        CTRL_EXPAND.Image = sender.Image
        sender.Visible = False
        tag.Visible = True
        Dim level As Object = sender.Tag
        If level = 0 Then
            m_CommandManager.Execute(New Command.UI.ExpandLevel1Command(CTRL_TREE))
        ElseIf level = 1 Then
            m_CommandManager.Execute(New Command.UI.ExpandLevel2Command(CTRL_TREE))
        ElseIf level = 2 Then
            m_CommandManager.Execute(New Command.UI.ExpandAllCommand(CTRL_TREE))
        End If
    End Sub
    ''' <summary>
    ''' Works like MenuItem_Click, but with the collapse items and collapse commands.
    ''' </summary>
    Private Sub MenuItemCollapse_Click(sender As Object, e As System.EventArgs) Handles CTRL_C1.Click, CTRL_C2.Click, CTRL_CA.Click
        Dim tag As ToolStripMenuItem = CTRL_COLLAPSE.Tag
        CTRL_COLLAPSE.Tag = sender
        CTRL_COLLAPSE.Text = sender.Text
        CTRL_COLLAPSE.Image = sender.Image
        sender.Visible = False
        tag.Visible = True
        Dim level As Object = sender.Tag
        If level = 0 Then
            m_CommandManager.Execute(New Command.UI.CollapseLevel1Command(CTRL_TREE))
        ElseIf level = 1 Then
            m_CommandManager.Execute(New Command.UI.CollapseLevel2Command(CTRL_TREE))
        ElseIf level = 2 Then
            m_CommandManager.Execute(New Command.UI.CollapseAllCommand(CTRL_TREE))
        End If
    End Sub
    Private Sub CTRL_COLLAPSE_Click(sender As Object, e As System.EventArgs) Handles CTRL_COLLAPSE.ButtonClick
        Dim item As ToolStripMenuItem = sender.Tag
        Dim level As Object = item.Tag
        If level = 0 Then
            m_CommandManager.Execute(New Command.UI.CollapseLevel1Command(CTRL_TREE))
        ElseIf level = 1 Then
            m_CommandManager.Execute(New Command.UI.CollapseLevel2Command(CTRL_TREE))
        ElseIf level = 2 Then
            m_CommandManager.Execute(New Command.UI.CollapseAllCommand(CTRL_TREE))
        End If

    End Sub

    ''' <summary>
    ''' The buttons' Tags select the filter: 0 part name, 1 instance name, 2 file name, 3 the custom
    ''' dialog. The new filter gets the shared style filter, and only the clicked button stays
    ''' checked.
    ''' </summary>
    Private Sub CTRL_FILTER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTRL_PNFILTER.Click, CTRL_INFILTER.Click, CTRL_FNFILTER.Click, CTRL_CUSTOM_FILTER.Click
        Dim Tag As Object = sender.Tag
        Dim filter As UI.Filter.ProductFilter
        If Tag = 0 Then
            m_Filter = New PartNameFilter
        ElseIf Tag = 1 Then
            m_Filter = New InstanceNameFilter
        ElseIf Tag = 2 Then
            m_Filter = New FileNameFilter
        ElseIf Tag = 3 Then
            ' Cancelling the dialog returns Nothing: the current filter stays in use and the
            ' click's own check toggle is undone.
            filter = customFilter(m_Filter)
            If filter Is Nothing Then
                sender.Checked = Not sender.Checked
                Return
            End If
            m_Filter = filter
        End If
        m_Filter.StyleFilter = m_StyleFilter
        ChangeCheckedState(sender)
        updateProductTree()
    End Sub
    ''' <summary>
    ''' Pre-ticks the dialog boxes from the members of the current ExtendedFilter. On OK it builds a
    ''' new ExtendedFilter in a fixed order, with the length filter first; if no box is ticked, the
    ''' filter comes back empty.
    ''' </summary>
    Private Function customFilter(ByRef filter As UI.Filter.ProductFilter) As Filter.ProductFilter
        Using dialog As New CustomFilterDialog
            dialog.Location = Cursor.Position
            If TypeOf filter Is Filter.ExtendedFilter Then
                Dim extendedFilter As Filter.ExtendedFilter = CType(filter, Filter.ExtendedFilter)
                For Each u As UI.Filter.ProductFilter In extendedFilter.Filters
                    If TypeOf u Is Filter.PartNameFilter Then dialog.PartNumber = True
                    If TypeOf u Is Filter.InstanceNameFilter Then dialog.Instancename = True
                    If TypeOf u Is Filter.FileNameFilter Then dialog.Filename = True
                    If TypeOf u Is Filter.NomenClatureFilter Then dialog.Nomenclature = True
                    If TypeOf u Is Filter.DescriptionFilter Then dialog.Description = True
                    If TypeOf u Is Filter.RevisionFilter Then dialog.Revision = True
                    If TypeOf u Is Filter.LengthFilter Then dialog.PartNumberLength = True
                    If TypeOf u Is Filter.DefinitionFilter Then dialog.Definition = True
                Next
            End If

            If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim filters As New Filter.ExtendedFilter
                If dialog.PartNumberLength Then filters.add(New Filter.LengthFilter)
                If dialog.PartNumber Then filters.add(New Filter.PartNameFilter)
                If dialog.Instancename Then filters.add(New Filter.InstanceNameFilter)
                If dialog.Filename Then filters.add(New Filter.FileNameFilter)
                If dialog.Nomenclature Then filters.add(New Filter.NomenClatureFilter)
                If dialog.Description Then filters.add(New Filter.DescriptionFilter)
                If dialog.Revision Then filters.add(New Filter.RevisionFilter)
                If dialog.Definition Then filters.add(New Filter.DefinitionFilter)
                Return filters
            Else
                Return Nothing
            End If
        End Using

    End Function

    ''' <summary>
    ''' Unchecks all four filter buttons, then checks the clicked one, so exactly one shows as
    ''' active.
    ''' </summary>
    Private Sub ChangeCheckedState(ByRef sender As ToolStripButton)
        CTRL_PNFILTER.Checked = False
        CTRL_INFILTER.Checked = False
        CTRL_FNFILTER.Checked = False
        CTRL_CUSTOM_FILTER.Checked = False
        sender.Checked = True
    End Sub

#Region "check Treeview"
    Private Delegate Sub CheckNodeDelegate(ByRef node As TreeNode, ByRef check As Boolean)
    Private Delegate Sub ChangeCheckBoxDelegate(ByRef check As Boolean)
    Private Sub CheckNode(ByRef node As TreeNode, ByRef check As Boolean)
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New CheckNodeDelegate(AddressOf CheckNode), node, check)
        Else
            node.Checked = check
        End If
    End Sub
    ''' <summary>
    ''' Turns the tree's check boxes on or off inside BeginUpdate and EndUpdate on the tree's
    ''' thread.
    ''' </summary>
    Private Sub ChangeCheckBox(ByRef check As Boolean)
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New ChangeCheckBoxDelegate(AddressOf ChangeCheckBox), check)
        Else
            CTRL_TREE.BeginUpdate()
            CTRL_TREE.CheckBoxes = check
            CTRL_TREE.EndUpdate()
        End If

    End Sub


    Public Property SelectProducts() As ArrayList Implements View.IProductView.SelectProducts

        Get
            Return Nothing
        End Get
        Set(ByVal value As ArrayList)
            SelectProduct(value)
        End Set
    End Property
    ''' <summary>
    ''' Find searches all levels by node Name, which is the PartName in the structure view; every
    ''' node with a listed name is checked, including duplicates.
    ''' </summary>
    Private Sub SelectProduct(ByRef list As ArrayList)
        Dim nodes() As TreeNode
        CTRL_TREE.BeginUpdate()
        For Each name As String In list
            nodes = CTRL_TREE.Nodes.Find(name, True)
            For Each u As TreeNode In nodes
                CheckNode(u, True)
            Next
        Next
        CTRL_TREE.EndUpdate()

    End Sub
    ''' <summary>
    ''' Walks every node, expanded or not. With full True, Selected is set only on an exact PartName
    ''' match; otherwise on a substring match. For example, "12" selects "A123" only when full is
    ''' False.
    ''' </summary>
    Public Sub SelectProductContaining(ByRef name As String, Optional ByVal full As Boolean = False) Implements View.IProductView.SelectProductContaining
        BeginUpdateThreadSafe()
        SelectProductContaining(name, CTRL_TREE.Nodes, full)
        EndUpdateThreadSafe()
    End Sub
    Private Sub SelectProductContaining(ByRef name As String, ByRef nodes As TreeNodeCollection, full As Boolean)
        For Each u As TreeNode In nodes
            ' Lets another thread clear UpdateThread to abort a long walk partway through.
            If Not m_Running Then Return
            Dim comp As CatComp = CType(u.Tag, CatComp)
            If full = True Then
                comp.Selected = comp.PartName.Equals(name)
            Else
                comp.Selected = comp.PartName.Contains(name)
            End If

            ' Runs the filter after Selected changes so the node shows its new selection state.
            changeNodeText(u, u.Tag)
            If u.Nodes.Count > 0 Then
                SelectProductContaining(name, u.Nodes, full)
            End If
        Next
    End Sub

#End Region
#Region "Threadsafe methods"
    Private Delegate Sub BeginUpdateDelegate()
    Private Delegate Sub EndUpdateDelegate()
    ''' <summary>
    ''' The Begin and End helpers must be called in pairs, or the tree stays frozen.
    ''' </summary>
    Private Sub BeginUpdateThreadSafe()
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New BeginUpdateDelegate(AddressOf BeginUpdateThreadSafe))
        Else
            CTRL_TREE.BeginUpdate()
        End If
    End Sub
    Private Sub EndUpdateThreadSafe()
        If CTRL_TREE.InvokeRequired Then
            CTRL_TREE.Invoke(New EndUpdateDelegate(AddressOf EndUpdateThreadSafe))
        Else
            CTRL_TREE.EndUpdate()
        End If
    End Sub

#End Region
    Private Sub CTRL_TREE_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles CTRL_TREE.AfterSelect
        ' Keeps the node's icon the same when it is selected.
        e.Node.SelectedImageIndex = e.Node.ImageIndex
        Dim selectedItem As CatComp = e.Node.Tag
        Dim state As Integer = GetAsyncKeyState(Keys.LControlKey) And &H8000
        ' While left Control is held no selection event is raised; otherwise the node's PartName
        ' is reported.
        If state Then

        Else
            RaiseEvent OnSelectedItemChanged(selectedItem.PartName)
        End If
    End Sub
    Private Sub CTRL_TREE_NodeMouseClick(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles CTRL_TREE.NodeMouseClick
        ' Raises the event only if the clicked node is the selected one at the moment of the
        ' click.
        If e.Node.IsSelected Then
            RaiseEvent OnSelectedItemChanged(e.Node.Tag.PartName)
        End If
    End Sub
    Private Sub CTRL_BT_UPDATE_Click(sender As System.Object, e As System.EventArgs) Handles CTRL_BT_UPDATE.Click
        RaiseEvent OnUpdateClick()
    End Sub
    Private Sub CTRL_TB_SHOW_ALL_Click(sender As System.Object, e As System.EventArgs) Handles CTRL_TB_SHOW_ALL.Click
        ' Leaving error mode puts back the root saved by the last build; the next Show errors
        ' builds its list anew.
        m_bErrorMode = False
        m_ErrorList = Nothing
        clearTreeView()
        ' Puts back the whole structure saved by the last build instead of rebuilding it.
        CTRL_TREE.Nodes.Add(m_TempTreeNode)
    End Sub

    Private Sub CTRL_TB_SHOW_ERRORS_Click(sender As System.Object, e As System.EventArgs) Handles CTRL_TB_SHOW_ERRORS.Click
        m_bErrorMode = True
        ShowStructureError()
    End Sub
    ''' <summary>
    ''' The first call after a reset builds a flat list of the products flagged with StructureError,
    ''' keyed by InstanceName. Later calls compare against the tree: newly flagged products are
    ''' added and cleared ones removed. For example, if X is fixed and Y breaks, X's node goes and
    ''' Y's node comes. Each pass ends by running the filter over all nodes to set their text.
    ''' </summary>
    Private Sub ShowStructureError()
        BeginUpdateThreadSafe()
        If m_ErrorList Is Nothing Then
            m_ErrorList = New List(Of TreeNode)
            clearTreeView()
            For Each u As CatComp In CatComp.Products
                If u.StructureError Then
                    Dim item As New TreeNode
                    item.Name = u.InstanceName
                    item.Tag = u
                    m_ErrorList.Add(item)
                    addNode(CTRL_TREE.Nodes, item)
                End If
            Next
        Else
            For Each u As CatComp In CatComp.Products
                If u.StructureError Then
                    If Not CTRL_TREE.Nodes.ContainsKey(u.InstanceName) Then
                        Dim item As New TreeNode
                        item.Name = u.InstanceName
                        item.Tag = u
                        m_ErrorList.Add(item)
                        addNode(CTRL_TREE.Nodes, item)
                    End If
                Else
                    If CTRL_TREE.Nodes.ContainsKey(u.InstanceName) Then
                        removeNode(u.InstanceName)
                    End If
                End If
            Next
        End If
        EndUpdateThreadSafe()
        updateProductTree()
    End Sub
    Private Delegate Sub RemoveNodeDelegate(ByVal key As String)
    ''' <summary>
    ''' RemoveByKey drops the first top-level node with this Name, which matches the flat error
    ''' list.
    ''' </summary>
    Private Sub removeNode(key As String)
        If Me.InvokeRequired Then
            Me.Invoke(New RemoveNodeDelegate(AddressOf removeNode), key)
        Else
            CTRL_TREE.Nodes.RemoveByKey(key)
        End If

    End Sub
End Class
End Namespace
