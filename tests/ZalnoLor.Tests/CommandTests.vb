Imports System.Text.RegularExpressions
Imports ZalnoLor.Data
Imports ZalnoLor.Command
Imports ZalnoLor.Catia.Control

''' <summary>A caller's CatiaCommand: records the instance names it is handed.</summary>
Friend Class RecordingCommand
    Inherits CatiaCommand
    ''' <summary>
    ''' changeProduct fills this in call order, so the list shows the order in which CatiaCommand
    ''' walks the tree.
    ''' </summary>
    Public Visited As New List(Of String)

    ''' <summary>
    ''' Both options go straight into the base class's walk flags. This lets a test choose the
    ''' direction and whether only Selected components are visited.
    ''' </summary>
    Public Sub New(ByVal product As CatProduct, Optional ByVal backToFront As Boolean = True, Optional ByVal selectedOnly As Boolean = False)
        MyBase.New(product, "record")
        m_BackToFrontDirection = backToFront
        m_SelectedProducts = selectedOnly
    End Sub

    Protected Overrides Sub changeProduct(ByRef item As CatComp)
        Visited.Add(item.InstanceName)
    End Sub
End Class

''' <summary>
''' Keeps the count passed to Started and counts ProgressStep calls with or without a message.
''' StartedWith stays -1 until Started is called.
''' </summary>
Friend Class StatusRecorder
    Implements ZalnoLor.Status.View.StatusViewInterface
    Public StartedWith As Integer = -1
    Public Steps As Integer
    Public Sub Started(ByVal count As Integer) Implements ZalnoLor.Status.View.StatusViewInterface.Started
        StartedWith = count
    End Sub
    Public Sub Finished() Implements ZalnoLor.Status.View.StatusViewInterface.Finished
    End Sub
    Public Sub ProgressStep() Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
        Steps += 1
    End Sub
    Public Sub ProgressStep(ByVal msg As String) Implements ZalnoLor.Status.View.StatusViewInterface.ProgressStep
        Steps += 1
    End Sub
End Class

''' <summary>
''' A bare Command for testing CommandManager's queue and stacks. It logs each run, counts Execute
''' and Undo calls, and can be made to throw.
''' </summary>
Friend Class ProbeCommand
    Inherits Command.Command
    Public Log As List(Of String)
    Public Fail As Boolean
    Public Executed As Integer
    Public Undone As Integer
    ''' <summary>
    ''' Set on every Execute so a test on another thread can wait for the run. RanOn keeps the id of
    ''' the thread that ran it.
    ''' </summary>
    Public Ran As New Threading.ManualResetEvent(False)
    Public RanOn As Integer

    Public Sub New(ByVal name As String, ByVal log As List(Of String), Optional ByVal canUndo As Boolean = False, Optional ByVal show As Boolean = True)
        MyBase.New(name)
        Me.Log = log
        m_CanUndo = canUndo
        m_Show = show
    End Sub
    Public Overrides Sub Execute()
        Executed += 1
        RanOn = Threading.Thread.CurrentThread.ManagedThreadId
        Ran.Set()
        Log.Add("run " & Message)
        ' The throw comes after the counters and the log entry, so a failing run is still
        ' recorded.
        If Fail Then Throw New Exception("broken " & Message)
    End Sub
    Public Overrides Sub Undo()
        Undone += 1
    End Sub
    Public Overrides Sub Redo()
    End Sub
End Class

''' <summary>
''' Built without a product because only its string helpers are called.
''' </summary>
Friend Class ConvertProbe
    Inherits CatiaConvertCommand
    Public Sub New()
        MyBase.New(Nothing, "convert")
    End Sub
    Protected Overrides Sub changeProduct(ByRef item As CatComp)
    End Sub
    Public Function Cut(ByVal v As String, ByVal l As Integer, Optional ByVal front As Boolean = False, Optional ByVal offset As Integer = 0) As String
        Return cutName(v, l, front, offset)
    End Function
    Public Function Fill(ByVal v As String, ByVal l As Integer, Optional ByVal front As Boolean = False, Optional ByVal offset As Integer = 0) As String
        Return fillName(v, "0"c, l, front, offset)
    End Function
    Public Function Special(ByVal v As String) As String
        ' The pattern matches every character that is not an ASCII letter, digit or space.
        ' removeSpecialChars supplies the replacement r.
        Return removeSpecialChars(Function(s, r) Regex.Replace(s, "[^a-zA-Z0-9 ]", r), v)
    End Function
    Public Function Upper(ByVal v As String) As String
        Return convertToUpper(v)
    End Function
    Public Function Lower(ByVal v As String) As String
        Return convertToLower(v)
    End Function
End Class

Public Class CommandTests
    ''' <summary>
    ''' initiate collects the component folders into SaveControl's shared singleton, and ALL sets
    ''' every flag True. A mode left over from a previous test therefore cannot restrict this one.
    ''' </summary>
    Private Shared Function LoadWithAllFoldersOpen() As CatProduct
        Dim root = Sample.Load()
        SaveControl.getInstance().initiate(root)
        SaveControl.getInstance().ActiveControlMode = ESaveControlPath.ALL
        Return root
    End Function

    <Fact>
    Public Sub CatiaCommandWalksBackToFrontChildrenFirstSkippingBrokenAndReferences()
        Dim root = LoadWithAllFoldersOpen()
        Dim status As New StatusRecorder
        Dim cmd As New RecordingCommand(root) With {.StatusView = status}
        ' The part number is changed on the CATIA reference after loading, so the last assertion
        ' shows the run ends by reading the product back.
        root.Item(1).ProductReference.PartNumber = "Bracket-7"

        CommandManager.GetInstance().Execute(cmd)

        ' The root Product1 comes last. Bracket2.1 is absent, although the forward walk with
        ' SearchReference off includes it.
        Assert.Equal({"Bracket.1", "PartA.1", "Sub.1", "Product1"}, cmd.Visited.ToArray())
        ' Started receives CatComp.TotalCount, not the number of visited items. Seven ProgressStep
        ' calls are expected, though only four components are visited.
        Assert.Equal(CatComp.TotalCount, status.StartedWith)
        Assert.Equal(7, status.Steps)
        ' postExecute updated the product from CATIA.
        Assert.Equal("Bracket-7", root.Item(1).PartName)
    End Sub

    <Fact>
    Public Sub CatiaCommandWalkFollowsDirectionReferencesAndSelection()
        Dim root = LoadWithAllFoldersOpen()

        ' The forward walk still visits the root last. With SearchReference off, Bracket2.1 joins
        ' the walk.
        Dim forward As New RecordingCommand(root, backToFront:=False) With {.SearchReference = False}
        forward.Execute()
        Assert.Equal({"PartA.1", "Sub.1", "Bracket.1", "Bracket2.1", "Product1"}, forward.Visited.ToArray())

        ' With only item 1 Selected, a selectedOnly walk visits that one component and not the
        ' unselected root.
        root.Item(1).Selected = True
        Dim selectedOnly As New RecordingCommand(root, selectedOnly:=True)
        selectedOnly.Execute()
        Assert.Equal({"Bracket.1"}, selectedOnly.Visited.ToArray())
    End Sub

    <Fact>
    Public Sub CatiaCommandLeavesRestrictedFoldersAlone()
        Dim root = LoadWithAllFoldersOpen()
        ' ROOT leaves open only the folder equal to the root product's full path. Components in
        ' any other folder, subfolders included, are restricted and skipped.
        SaveControl.getInstance().ActiveControlMode = ESaveControlPath.ROOT

        Dim cmd As New RecordingCommand(root)
        cmd.Execute()

        Assert.Equal({"Bracket.1", "Product1"}, cmd.Visited.ToArray())
        ' Puts the shared singleton back to ALL for later tests.
        SaveControl.getInstance().ActiveControlMode = ESaveControlPath.ALL
    End Sub

    <Fact>
    Public Sub CatiaCommandWithoutProductThrows()
        Assert.Throws(Of Exception)(Sub() Call New RecordingCommand(Nothing).Execute())
    End Sub

    <Fact>
    Public Sub QueueRaisesEventsInOrderAndGoesOnAfterAFailingCommand()
        Dim mgr = CommandManager.GetInstance()
        Dim log As New List(Of String)
        ' The delegate types take the command ByRef, so each lambda must declare ByRef to match.
        Dim added As CommandManager.onAddedCommandEventHandler = Sub(ByRef c As Command.Command) log.Add("added " & c.Message)
        Dim starting As CommandManager.onJobStartingEventHandler = Sub(ByRef c As Command.Command) log.Add("starting " & c.Message)
        Dim executing As CommandManager.OnExecutingCommandEventHandler = Sub(ByRef c As Command.Command) log.Add("executing " & c.Message)
        Dim completed As CommandManager.OnJobCompletedEventHandler = Sub() log.Add("completed")
        AddHandler mgr.onAddedCommand, added
        AddHandler mgr.onJobStarting, starting
        AddHandler mgr.OnExecutingCommand, executing
        AddHandler mgr.OnJobCompleted, completed
        Dim shown As New List(Of String)
        Try
            mgr.addCommand(New ProbeCommand("a", log) With {.Fail = True})
            mgr.addCommand(New ProbeCommand("b", log))
            ' CloseDialogs gathers the captions of dialogs shown meanwhile. The failure of a is
            ' expected to show exactly one, captioned Error.
            Using UiHelper.CloseDialogs(shown)
                mgr.executeJobs()
            End Using
        Finally
            RemoveHandler mgr.onAddedCommand, added
            RemoveHandler mgr.onJobStarting, starting
            RemoveHandler mgr.OnExecutingCommand, executing
            RemoveHandler mgr.OnJobCompleted, completed
        End Try

        ' a still logs its run and b starts after it, so the queue goes on past an exception.
        ' completed is raised once, after both.
        Assert.Equal({"added a", "added b", "starting a", "executing a", "run a", "starting b", "executing b", "run b", "completed"}, log.ToArray())
        Assert.Equal({"Error"}, shown.ToArray())
    End Sub

    <Fact>
    Public Sub QueueRunsOnAWorkerThread()
        Dim cmd As New ProbeCommand("c", New List(Of String), show:=False)
        CommandManager.GetInstance().addCommand(cmd)
        ' executeJobsThread returns without waiting, so the test blocks on Ran for up to ten
        ' seconds before comparing thread ids.
        CommandManager.GetInstance().executeJobsThread()

        Assert.True(cmd.Ran.WaitOne(10000))
        Assert.NotEqual(Threading.Thread.CurrentThread.ManagedThreadId, cmd.RanOn)
    End Sub

    <Fact>
    Public Sub UndoAndRedoMoveCommandsBetweenTheStacks()
        Dim mgr = CommandManager.GetInstance()
        Dim cmd As New ProbeCommand("u", New List(Of String), canUndo:=True)
        ' canUndo is set, so after this run the command sits on the undo stack.
        mgr.Execute(cmd)

        ' Redo raises Executed from 1 to 2 although ProbeCommand.Redo is empty. The second of the
        ' two final Redo calls finds nothing to redo, so Executed stays at 3.
        mgr.Undo()
        Assert.Equal(1, cmd.Undone)
        mgr.Redo()
        Assert.Equal(2, cmd.Executed)
        mgr.Undo()
        Assert.Equal(2, cmd.Undone)
        mgr.Redo()
        mgr.Redo()
        Assert.Equal(3, cmd.Executed)

        ' Unlike the queue, Execute passes a command's exception on to the caller. RefreshDisplay
        ' is then expected to be True, so the display is not left locked after a failure.
        Assert.Throws(Of Exception)(Sub() mgr.Execute(New ProbeCommand("f", New List(Of String)) With {.Fail = True}))
        Assert.True(New INFITF.Application().RefreshDisplay)
    End Sub

    <Fact>
    Public Sub ConvertHelpersCutFillAndReplace()
        Dim c As New ConvertProbe()
        ' Cut keeps l characters: by default the first five. With offset 1 the last character
        ' stays at the end (ABCD plus H). front keeps the last five, and a shorter value comes
        ' back unchanged.
        Assert.Equal("ABCDE", c.Cut("ABCDEFGH", 5))
        Assert.Equal("ABCDH", c.Cut("ABCDEFGH", 5, offset:=1))
        Assert.Equal("DEFGH", c.Cut("ABCDEFGH", 5, front:=True))
        Assert.Equal("ABC", c.Cut("ABC", 5))

        ' Fill pads with 0 to length l, at the end by default. Offset 1 keeps one character after
        ' the padding (A000B), and front pads at the start. An offset of 3, larger than the
        ' two-character value, moves the padding to the other side. A value longer than l stays as
        ' it is.
        Assert.Equal("AB000", c.Fill("AB", 5))
        Assert.Equal("A000B", c.Fill("AB", 5, offset:=1))
        Assert.Equal("000AB", c.Fill("AB", 5, front:=True))
        Assert.Equal("AB000", c.Fill("AB", 5, front:=True, offset:=3))
        Assert.Equal("000AB", c.Fill("AB", 5, offset:=3))
        Assert.Equal("ABCDEF", c.Fill("ABCDEF", 5))

        ' With ReplaceWith unset, ä and - are dropped. With _ each becomes one underscore, so the
        ' length stays eight.
        Assert.Equal("Brcket", c.Special("Brä-cket"))
        c.ReplaceWith = "_"
        Assert.Equal("Br__cket", c.Special("Brä-cket"))
        Assert.Equal("BRACKET", c.Upper("Bracket"))
        Assert.Equal("bracket", c.Lower("Bracket"))
    End Sub

    <Fact>
    Public Sub SearchDrawingsThrowsNamingTheFirstFolderWithADrawing()
        Dim root = LoadWithAllFoldersOpen()
        ' The subfolder is listed first. Only root gets a drawing, so the message must name root
        ' and not the subfolder.
        Dim folders As New ArrayList From {Sample.Full("root/sub"), Sample.Full("root")}
        Dim clean As New Special.SearchDrawingsCommand(folders)
        clean.Execute()

        ' An empty file with the drawing extension is enough to count as a drawing.
        File.WriteAllText(Sample.Full("root/Root.catdrawing"), "")
        Dim ex = Assert.Throws(Of Exception)(Sub() clean.Execute())
        Assert.Contains(Sample.Full("root"), ex.Message)
        Assert.DoesNotContain("sub", ex.Message.Replace(Sample.Full("root"), ""))
    End Sub

    <Fact>
    Public Sub ExpandAndCollapseCommandsSetTheTreeLevels()
        Using form As New Form()
            Dim tree As New TreeView()
            form.Controls.Add(tree)
            Dim node = tree.Nodes.Add("L0")
            For level = 1 To 4
                node = node.Nodes.Add("L" & level)
            Next
            form.Show()
            ' Follows the first child down from the root node to reach the node at the given
            ' depth.
            Dim n = Function(level As Integer)
                        Dim t As TreeNode = tree.Nodes(0)
                        For i = 1 To level
                            t = t.Nodes(0)
                        Next
                        Return t
                    End Function
            Dim mgr = CommandManager.GetInstance()

            ' After ExpandLevel1 the node at depth 1 is expanded and the one at depth 2 is not.
            ' Each following command moves that boundary.
            mgr.Execute(New Command.UI.ExpandLevel1Command(tree))
            Assert.True(n(1).IsExpanded)
            Assert.False(n(2).IsExpanded)
            mgr.Execute(New Command.UI.ExpandLevel2Command(tree))
            Assert.True(n(2).IsExpanded)
            Assert.False(n(3).IsExpanded)
            mgr.Execute(New Command.UI.ExpandAllCommand(tree))
            Assert.True(n(3).IsExpanded)

            ' CollapseLevel2 keeps depth 2 open and closes depth 3. CollapseAll still leaves the
            ' root node expanded and closes depth 1.
            mgr.Execute(New Command.UI.CollapseLevel2Command(tree))
            Assert.True(n(2).IsExpanded)
            Assert.False(n(3).IsExpanded)
            mgr.Execute(New Command.UI.CollapseLevel1Command(tree))
            Assert.True(n(1).IsExpanded)
            Assert.False(n(2).IsExpanded)
            mgr.Execute(New Command.UI.CollapseAllCommand(tree))
            Assert.True(n(0).IsExpanded)
            Assert.False(n(1).IsExpanded)
            ' An empty TreeView must not make CollapseAll throw.
            mgr.Execute(New Command.UI.CollapseAllCommand(New TreeView()))
        End Using
    End Sub
End Class
