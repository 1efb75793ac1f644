Imports ZalnoLor.Data
Imports ZalnoLor.UI

''' <summary>
''' Each test gets a shown form with the tree docked inside it and the loaded sample root assigned;
''' Dispose disposes the form.
''' </summary>
Public Class ProductTreeTests
    Implements IDisposable

    Private ReadOnly m_Form As New Form With {.Size = New Drawing.Size(400, 600)}
    Private ReadOnly m_Tree As ProductTree
    Private ReadOnly m_Root As CatProduct

    ''' <summary>
    ''' The language is preset before the ProductTree is built, and the form is shown before the
    ''' component is assigned.
    ''' </summary>
    Public Sub New()
        Sample.PresetLanguage()
        m_Root = Sample.Load()
        m_Tree = New ProductTree With {.Dock = DockStyle.Fill}
        m_Form.Controls.Add(m_Tree)
        m_Form.Show()
        m_Tree.ProductComponent = m_Root
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Dispose()
    End Sub

    ''' <summary>
    ''' This is the first top-level node: normally the root, but in the error view it is the first
    ''' faulty component.
    ''' </summary>
    Private Function RootNode() As TreeNode
        Return m_Tree.CTRL_TREE.Nodes(0)
    End Function

    Private Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub ShowsTheStructureAndTheFilterButtonsRelabelIt()
        Assert.Equal("Product1", RootNode().Text)
        ' By default, labels are part names, and broken links carry the placeholder text.
        Assert.Equal({"Sub", "Bracket", "Bracket2", "[BROKEN LINK]"}, Texts(RootNode().Nodes))
        Assert.Equal({"PartA", "[BROKEN LINK]"}, Texts(RootNode().Nodes(0).Nodes))

        m_Tree.CTRL_INFILTER.PerformClick()
        Assert.Equal({"Sub.1", "Bracket.1", "Bracket2.1", "Gone.1"}, Texts(RootNode().Nodes))
        Assert.True(m_Tree.CTRL_INFILTER.Checked)
        ' The filter buttons act as a group: choosing instance names checks INFILTER and unchecks
        ' the part-number button.
        Assert.False(m_Tree.CTRL_PNFILTER.Checked)

        m_Tree.CTRL_FNFILTER.PerformClick()
        Assert.Equal("Root.CATProduct", RootNode().Text)
        ' A collapsed product is relabelled when it opens.
        RootNode().Nodes(0).Expand()
        ' The part with no file gets an empty label once the collapsed Sub node is opened and
        ' relabelled.
        Assert.Equal({"PartA.CATPart", ""}, Texts(RootNode().Nodes(0).Nodes))
    End Sub

    <Fact>
    Public Sub CustomFilterDialogBuildsTheCombinedLabel()
        Dim shown As New List(Of String)
        ' Closes the dialog with OK after ticking part number and file name on it.
        Using UiHelper.CloseDialogs(shown, DialogResult.OK, Sub(f)
                                                                Dim d = CType(f, ZalnoLor.CustomFilterDialog)
                                                                d.PartNumber = True
                                                                d.Filename = True
                                                            End Sub)
            m_Tree.CTRL_CUSTOM_FILTER.PerformClick()
        End Using
        Assert.Single(shown)
        ' The chosen fields are joined by "  ---  ", and the label ends with that separator
        ' followed by an empty field.
        Assert.Equal("Product1  ---  Root.CATProduct  ---  ", RootNode().Text)

        ' Cancelling keeps the current filter.
        Using UiHelper.CloseDialogs(shown, DialogResult.Cancel)
            m_Tree.CTRL_CUSTOM_FILTER.PerformClick()
        End Using
        Assert.Equal("Product1  ---  Root.CATProduct  ---  ", RootNode().Text)
    End Sub

    <Fact>
    Public Sub StyleColoursAndIconsFollowTheComponent()
        Dim bracket = RootNode().Nodes(1)
        Assert.Equal(Drawing.Color.Blue, RootNode().ForeColor)
        Assert.Equal(0, RootNode().ImageIndex)
        Assert.Equal(Drawing.Color.Black, bracket.ForeColor)
        Assert.Equal(1, bracket.ImageIndex)
        ' The root is blue with image 0, a part is black with image 1, and a broken link has a
        ' light blue background.
        Assert.Equal(Drawing.Color.LightBlue, RootNode().Nodes(3).BackColor)

        m_Root.Item(1).Selected = True
        m_Root.Item(2).StructureError = True
        m_Tree.UpdateView()
        ' After UpdateView, a selected node takes the configured background colour, a node with a
        ' structure error turns red, and the counter shows one selection.
        Assert.Equal(ZalnoLor.Environment.Property.StyleProperty.BackgroundColor, bracket.BackColor)
        Assert.Equal(Drawing.Color.Red, RootNode().Nodes(2).BackColor)
        Assert.Equal("1", m_Tree.CTRL_LB_SELECTED_COUNT.Text)
        ' Reset because the structure error list is shared and would otherwise carry over to other
        ' tests.
        m_Root.Item(2).StructureError = False
    End Sub

    <Fact>
    Public Sub SplitButtonsExpandAndCollapseToTheChosenLevel()
        Dim subNode = RootNode().Nodes(0)
        Assert.False(subNode.IsExpanded)

        m_Tree.CTRL_E2.PerformClick()
        ' E2 opens two levels, so Sub below the root is expanded. The split button keeps the
        ' chosen item in Tag and shows its text.
        Assert.True(subNode.IsExpanded)
        Assert.Same(m_Tree.CTRL_E2, m_Tree.CTRL_EXPAND.Tag)
        Assert.Equal("E2", m_Tree.CTRL_EXPAND.Text)

        m_Tree.CTRL_CA.PerformClick()
        Assert.True(RootNode().IsExpanded)
        ' CA collapses everything except the root, which stays expanded.
        Assert.False(subNode.IsExpanded)

        ' The face repeats the chosen level.
        m_Tree.CTRL_EXPAND.PerformButtonClick()
        ' Clicking the face of each split button repeats its last choice: E2 for expand and CA for
        ' collapse.
        Assert.True(subNode.IsExpanded)
        m_Tree.CTRL_COLLAPSE.PerformButtonClick()
        Assert.False(subNode.IsExpanded)
    End Sub

    <Fact>
    Public Sub ShowErrorsListsFaultyComponentsAndShowAllRestoresTheTree()
        ' A root whose part number differs from its instance name.
        m_Root.ProductReference.PartNumber = "Getriebe"
        m_Root.Update()
        ' The part number change shows only after Update, and reassigning the component rebuilds
        ' the tree.
        m_Tree.ProductComponent = m_Root
        m_Root.Item(1).StructureError = True
        m_Tree.CTRL_TB_SHOW_ERRORS.PerformClick()
        ' The error view lists only the faulty components, each as a top-level node.
        Assert.Equal({"Bracket"}, Texts(m_Tree.CTRL_TREE.Nodes))

        m_Root.Item(1).StructureError = False
        CType(m_Root.Item(0), CatProduct).Item(0).StructureError = True
        m_Tree.UpdateView()
        ' UpdateView rebuilds the error view from the current error list, and that list includes
        ' nested components such as PartA.
        Assert.Equal({"PartA"}, Texts(m_Tree.CTRL_TREE.Nodes))

        m_Tree.CTRL_TB_SHOW_ALL.PerformClick()
        ' Showing all brings back the full tree with the root relabelled by its new part number,
        ' and switching back shows the errors again.
        Assert.Equal({"Getriebe"}, Texts(m_Tree.CTRL_TREE.Nodes))
        m_Tree.CTRL_TB_SHOW_ERRORS.PerformClick()
        Assert.Equal({"PartA"}, Texts(m_Tree.CTRL_TREE.Nodes))

        m_Tree.ProductComponent = m_Root
        m_Tree.UpdateView()
        ' Reassigning the component while the error view is active keeps the error view.
        Assert.Equal({"PartA"}, Texts(m_Tree.CTRL_TREE.Nodes))
        CType(m_Root.Item(0), CatProduct).Item(0).StructureError = False
    End Sub

    <Fact>
    Public Sub SelectsByNameListAndByContainedText()
        m_Tree.SelectProducts = New ArrayList From {"Bracket"}
        ' Nodes whose part name is in the list get their check box ticked; all others stay
        ' unchecked.
        Assert.True(RootNode().Nodes(1).Checked)
        Assert.False(RootNode().Nodes(2).Checked)

        ' Without UpdateThread the search does nothing.
        m_Tree.SelectProductContaining("Bra")
        Assert.False(m_Root.Item(1).Selected)

        m_Tree.UpdateThread = True
        ' A contained-text match selects both Bracket and Bracket2 but not the root, whose name
        ' does not contain the text.
        m_Tree.SelectProductContaining("Bra")
        Assert.True(m_Root.Item(1).Selected)
        Assert.True(m_Root.Item(2).Selected)
        Assert.False(m_Root.Selected)
        m_Tree.UpdateView()
        Assert.Equal("2", m_Tree.CTRL_LB_SELECTED_COUNT.Text)

        ' With True, only the exact name is selected, and Bracket2 is deselected.
        m_Tree.SelectProductContaining("Bracket", True)
        Assert.True(m_Root.Item(1).Selected)
        Assert.False(m_Root.Item(2).Selected)
        ' Text that matches nothing is accepted without an exception.
        m_Tree.SelectProductContaining("§", True)
    End Sub

    <Fact>
    Public Sub SelectionReachesThePresenterAndUpdateClickIsRaised()
        Dim presenter As New ZalnoLor.Data.Presenter.ProductPresenter(m_Tree)
        Dim selected As New List(Of String)
        AddHandler presenter.OnSelectedItemChanged, Sub(item) selected.Add(item)
        Dim updates = 0
        AddHandler m_Tree.OnUpdateClick, Sub() updates += 1

        ' Selecting a node reports its part name to the presenter, and the update button raises
        ' OnUpdateClick exactly once.
        m_Tree.CTRL_TREE.SelectedNode = RootNode().Nodes(1)
        m_Tree.CTRL_BT_UPDATE.PerformClick()

        Assert.Equal({"Bracket"}, selected.ToArray())
        Assert.Equal(1, updates)
    End Sub

    <Fact>
    Public Sub CatTreeFillsToItsExpandLevel()
        ' The control fills from Component and expands down to ExpandLevel. Level 2 opens Sub,
        ' while level 0 leaves even the root collapsed; each node's Tag holds its component.
        Dim tree As New ZalnoLor.CATTree With {.ExpandLevel = 2}
        m_Form.Controls.Add(tree)
        tree.Component = m_Root

        Assert.Equal("Product1", tree.Nodes(0).Text)
        Assert.Same(m_Root, tree.Nodes(0).Tag)
        Assert.True(tree.Nodes(0).Nodes(0).IsExpanded)
        Assert.Equal("PartA", tree.Nodes(0).Nodes(0).Nodes(0).Text)
        Assert.False(New ZalnoLor.CATTree With {.ExpandLevel = 0, .Component = m_Root}.Nodes(0).IsExpanded)
    End Sub
End Class
