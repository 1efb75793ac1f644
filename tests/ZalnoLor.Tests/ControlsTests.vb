Imports ZalnoLor.Command

''' <summary>
''' Counts save calls so a test can see how often PropertyDialog saves each page.
''' </summary>
Friend Class CountingPage
    Inherits ZalnoLor.BasePropertyControl
    Public Saved As Integer
    Public Overrides Sub save()
        Saved += 1
    End Sub
End Class

''' <summary>
''' Reads the job table's row count while it runs, then reports three of eight steps to the
''' StatusView the manager assigned.
''' </summary>
Friend Class SteppingCommand
    Inherits Command.Command
    Public Rows As Integer = -1
    Public Sub New(ByVal rowsOf As Func(Of Integer))
        MyBase.New("Schritte")
        m_RowsOf = rowsOf
    End Sub
    Private m_RowsOf As Func(Of Integer)
    Public Overrides Sub Execute()
        Rows = m_RowsOf()
        ' Three of eight steps is 37.5 percent. The test expects the bar to show 37.
        StatusView.Started(8)
        For i = 1 To 3
            StatusView.ProgressStep()
        Next
    End Sub
    Public Overrides Sub Undo()
    End Sub
    Public Overrides Sub Redo()
    End Sub
End Class

Public Class ControlsTests
    Public Sub New()
        ' Runs before every test, because xUnit creates a fresh instance of this class for each
        ' one.
        Sample.PresetLanguage()
    End Sub

    <Fact>
    Public Sub CommandViewShowsAProgressRowWhileAShownCommandRuns()
        Using form As New Form
            Dim view As New ZalnoLor.CommandViewControl With {.Dock = DockStyle.Fill}
            form.Controls.Add(view)
            form.Show()
            ' The lambda is evaluated inside Execute, so Rows records the table's row count during
            ' the run.
            Dim cmd As New SteppingCommand(Function() view.CTRL_TBL_JOBS.Controls.Count)

            CommandManager.GetInstance().addCommand(cmd)
            ' executeJobs runs here on the calling thread, so the assertions below see the state
            ' after the job finished.
            CommandManager.GetInstance().executeJobs()

            ' One row exists during the run and becomes the command's StatusView. Afterwards the
            ' table is empty again, while the row object keeps its values.
            Assert.Equal(1, cmd.Rows)
            Dim row = Assert.IsType(Of ZalnoLor.ProgressCommandView)(cmd.StatusView)
            Assert.Equal("Schritte", row.Message)
            Assert.Equal(37, row.CTRL_PB_PROGRESS.Value)
            Assert.Equal(0, view.CTRL_TBL_JOBS.Controls.Count)

            ' Restarting the same row with two steps and stepping twice takes it to 100.
            row.Started(2)
            row.ProgressStep()
            row.ProgressStep()
            Assert.Equal(100, row.CTRL_PB_PROGRESS.Value)
        End Using
        ' The form and its view are disposed, and a command queued afterwards is expected to get
        ' no StatusView.
        Dim later As New ProbeCommand("danach", New List(Of String))
        CommandManager.GetInstance().addCommand(later)
        CommandManager.GetInstance().executeJobs()
        Assert.Null(later.StatusView)
    End Sub

    Private Shared Function Describe(ByVal comp As ZalnoLor.Data.CatComp) As String
        If Not TypeOf comp Is ZalnoLor.Data.CatProduct Then Return comp.PartName
        ' Recursively writes each product's name followed by its children's descriptions in
        ' parentheses, so two trees compare as one string.
        Return comp.PartName & "(" & String.Join(",", CType(comp, ZalnoLor.Data.CatProduct).Items.Cast(Of ZalnoLor.Data.CatComp)().Select(AddressOf Describe)) & ")"
    End Function

    <Fact>
    Public Sub QueuedLoadWithACommandViewShownBuildsTheFullTree()
        Dim expected = Describe(Sample.Load())
        Using form As New Form
            form.Controls.Add(New ZalnoLor.CommandViewControl With {.Dock = DockStyle.Fill})
            form.Show()
            ' A queued load, run while a CommandViewControl is shown, must give the same tree as
            ' the direct load.
            Assert.Equal(expected, Describe(Sample.Load(queued:=True)))
        End Using
    End Sub

    <Fact>
    Public Sub StatusManagerShowsEachCommandsMessage()
        Dim strip As New StatusStrip
        Dim mgr = CommandManager.GetInstance()
        Dim status As New ZalnoLor.Status.StatusManager(strip)
        Dim messages As New List(Of String)
        AddHandler status.OnNewMessage, Sub(ByRef m As String) messages.Add(m)
        ' The manager holds one StatusManager. Finally resets it to Nothing so later tests do not
        ' write to this strip.
        mgr.StatusManager = status
        Try
            mgr.Execute(New ProbeCommand("Lade", New List(Of String)))
            mgr.Execute(New ProbeCommand("Speichere", New List(Of String)))
        Finally
            mgr.StatusManager = Nothing
        End Try
        ' The strip keeps a fixed Status: label and one message item that each command overwrites,
        ' so only the last message remains. OnNewMessage fires for both.
        Assert.Equal({"Status:", "Speichere"}, strip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        Assert.Equal({"Lade", "Speichere"}, messages.ToArray())
        ' A StatusManager without a strip must accept showMessage without throwing.
        Call New ZalnoLor.Status.StatusManager(Nothing).showMessage("nichts")
    End Sub

    <Fact>
    Public Sub PropertyDialogSwitchesPagesAndSavesEveryPage()
        Dim general As New CountingPage With {.PropertyTag = "Allgemein"}
        Dim style As New CountingPage With {.PropertyTag = "Stil"}
        Using dialog As New ZalnoLor.PropertyDialog
            dialog.addProperty(general)
            dialog.addProperty(style)
            dialog.Show()
            ' One button per page, in the order added, labelled with PropertyTag.
            Dim buttons = dialog.CTRL_PROPERTY_MENU.Items.OfType(Of ToolStripButton)().ToList()
            Assert.Equal({"Allgemein", "Stil"}, buttons.Select(Function(b) b.Text).ToArray())

            ' Clicking the second button hides the first page and shows the second.
            buttons(1).PerformClick()
            Assert.False(general.Visible)
            Assert.True(style.Visible)

            ' Apply saves every page, including the hidden one, and keeps the dialog open. OK
            ' saves each page again and hides the dialog.
            dialog.CTRL_BT_PROPERTY_APPLY.PerformClick()
            Assert.Equal({1, 1}, {general.Saved, style.Saved})
            dialog.CTRL_BT_PROPERTY_OK.PerformClick()
            Assert.Equal({2, 2}, {general.Saved, style.Saved})
            Assert.False(dialog.Visible)
        End Using
        Using dialog As New ZalnoLor.PropertyDialog
            Dim page As New CountingPage With {.PropertyTag = "Allgemein"}
            dialog.addProperty(page)
            dialog.Show()
            ' Cancel hides the dialog without saving any page.
            dialog.CTRL_BT_PROPERTY_CANCEL.PerformClick()
            Assert.Equal(0, page.Saved)
            Assert.False(dialog.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DialogsOpenWithTheirTextsAndImages()
        Using info As New ZalnoLor.InfoDialog
            info.Show()
            Assert.Equal("About " & My.Application.Info.Title, info.Text)
            ' Only the prefix is checked, so the test does not depend on the version number.
            Assert.StartsWith("Version ", info.LabelVersion.Text)
        End Using
        Using splash As New ZalnoLor.EngSplashScreen
            splash.Show()
            Assert.Equal(My.Application.Info.Title, splash.ApplicationTitle.Text)
        End Using
        Using expired As New ZalnoLor.LicenceExpiredDialog
            expired.Show()
            Assert.Equal("Lizenz abgelaufen", expired.Text)
            ' Button2 here and Button1 on the demo dialog are expected to close their dialogs.
            expired.Button2.PerformClick()
            Assert.False(expired.Visible)
        End Using
        Using notRegistered As New ZalnoLor.ClientNotRegisteredDialog
            notRegistered.Show()
            Assert.Equal("Client nicht registriert", notRegistered.Text)
        End Using
        Using demo As New ZalnoLor.DemoModeDialog
            demo.Show()
            Assert.Equal("Demo", demo.Text)
            demo.Button1.PerformClick()
            Assert.False(demo.Visible)
        End Using
        Using baseDialog As New ZalnoLor.EngBaseDialog With {.InfoText = "Hinweis"}
            baseDialog.Show()
            Assert.Equal("Hinweis", baseDialog.RichTextBox1.Text)
        End Using
        Using filter As New ZalnoLor.CustomFilterDialog
            filter.Show()
            ' The filter dialog takes its back colour from the shared StyleProperty.
            Assert.Equal(ZalnoLor.Environment.Property.StyleProperty.BackgroundColor, filter.BackColor)
        End Using
    End Sub
End Class
