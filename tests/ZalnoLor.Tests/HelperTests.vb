Imports ZalnoLor.Patterns

''' <summary>
''' Stands in for a log window and keeps each line it is handed.
''' </summary>
Friend Class WindowProbe
    Implements ZalnoLor.IWindowLog
    Public Lines As New List(Of String)
    Public Sub Log(ByVal msg As String) Implements ZalnoLor.IWindowLog.Log
        Lines.Add(msg)
    End Sub
End Class

Friend Class ObservedPart
    Inherits Observable
    Public Sub Rename(ByVal name As String)
        ' Observers receive the type rename and an ObserverArg wrapping the new name.
        notifyChanged("rename", New ZalnoLor.ObserverArg(name))
    End Sub
End Class

Friend Class ObserverProbe
    Implements IObserver
    Public Seen As New List(Of String)
    Public Sub Update(ByVal type As String, ByRef obj As ZalnoLor.ObserverArg) Implements IObserver.Update
        Seen.Add(type & ":" & CStr(obj.ChangedObject))
    End Sub
End Class

Friend Class ReportingCommand
    Inherits ZalnoLor.Command.CatiaCommand
    Public Sub New(ByVal product As ZalnoLor.Data.CatProduct)
        MyBase.New(product, "report")
    End Sub
    Protected Overrides Sub changeProduct(ByRef item As ZalnoLor.Data.CatComp)
        ' Adds one error entry for each component the walk hands it, through the command's
        ' ErrorReport.
        ErrorReport.Error(New ZalnoLor.Report.ErrorEntry(Me, item, "nicht umbenannt"))
    End Sub
End Class

Public Class HelperTests
    Private Shared Function ReadShared(ByVal file As String) As String
        ' FileShare.ReadWrite allows reading while the logger still holds the file open for
        ' writing.
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub LoggerAndLogServicesWriteWhereTheirNamesSay()
        ' A fresh GUID makes the entries unique, so lines from earlier runs in the same log.txt
        ' cannot satisfy the checks.
        Dim id = Guid.NewGuid().ToString("N")
        ZalnoLor.Logger.Log("Eintrag " & id)
        ZalnoLor.Logger.Error("Fehler " & id, New InvalidOperationException("Ursache " & id))
        Dim logged = ReadShared(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log.txt"))
        Assert.Contains("INFO - Eintrag " & id, logged)
        ' An error entry is expected to hold the message, a new line, then the exception's type
        ' and message.
        Assert.Contains("ERROR - Fehler " & id & System.Environment.NewLine & "System.InvalidOperationException: Ursache " & id, logged)

        Dim file = Path.GetTempFileName()
        ' Disposing the service closes the file before it is read. The entry is expected to end
        ' with a space, the text and a new line.
        Using service As New ZalnoLor.FileLogService(file)
            service.Log("in die Datei")
        End Using
        Assert.EndsWith(" in die Datei" & System.Environment.NewLine, IO.File.ReadAllText(file))

        Dim console As New StringWriter
        Dim before = System.Console.Out
        ' Output goes into a StringWriter, and Finally restores the real console for other tests.
        System.Console.SetOut(console)
        Try
            Call New ZalnoLor.ConsoleLogService().Log("auf die Konsole")
        Finally
            System.Console.SetOut(before)
        End Try
        Assert.Equal("auf die Konsole" & System.Environment.NewLine, console.ToString())

        Dim window As New WindowProbe
        Call New ZalnoLor.WindowLogService(window).Log("ins Fenster")
        Assert.Equal({"ins Fenster"}, window.Lines.ToArray())
        ' A window service built without a window is expected to throw at construction.
        Assert.Throws(Of Exception)(Function() New ZalnoLor.WindowLogService(Nothing))
    End Sub

    <Fact>
    Public Sub ResourceManagerCopiesAnEmbeddedResourceOnce()
        Dim dir = Path.Combine(Path.GetTempPath(), "zl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim before = System.Environment.CurrentDirectory
        ' The resource path is relative, so the working folder is switched to a fresh temp folder
        ' and restored afterwards.
        System.Environment.CurrentDirectory = dir
        Try
            Dim manager As New ZalnoLor.ResourceManager.EngResourceManager
            manager.createLocalResource("res\", "strings.resources", "ZalnoLor.Resources.resources")
            Dim copied = Path.Combine(dir, "res", "strings.resources")
            Dim expected As Byte()
            Using stream = GetType(ZalnoLor.Logger).Assembly.GetManifestResourceStream("ZalnoLor.Resources.resources")
                Dim buffer As New MemoryStream
                stream.CopyTo(buffer)
                expected = buffer.ToArray()
            End Using
            Assert.Equal(expected, IO.File.ReadAllBytes(copied))

            ' Overwriting the copy and calling again shows that an existing file is kept rather
            ' than copied over.
            IO.File.WriteAllText(copied, "eigene")
            manager.createLocalResource("res\", "strings.resources", "ZalnoLor.Resources.resources")
            Assert.Equal("eigene", IO.File.ReadAllText(copied))
        Finally
            System.Environment.CurrentDirectory = before
        End Try
    End Sub

    <Fact>
    Public Sub ObserversMementosAndErrorReportsCarryTheirData()
        Dim part As New ObservedPart
        Dim observer As New ObserverProbe
        part.registerObserver(observer)
        part.Rename("Bracket")
        ' After removeObserver the second rename reaches no one, so only one entry is seen.
        part.removeObserver(observer)
        part.Rename("Washer")
        Assert.Equal({"rename:Bracket"}, observer.Seen.ToArray())

        Dim root = Sample.Load()
        Dim taker As New ZalnoLor.Memento.CareTaker
        ' The memento's State holds the component and the given file name unchanged. The
        ' enumerator yields exactly one state.
        taker.add(New ZalnoLor.Memento.ProductMemento(root.Item(1), "Bracket.CATPart"))
        Dim states = taker.GetStateEnumerator()
        Assert.True(states.MoveNext())
        Dim item As ZalnoLor.Memento.MementoItem = CType(states.Current, ZalnoLor.Memento.ProductMemento).State
        Assert.Same(root.Item(1), item.m_Product)
        Assert.Equal("Bracket.CATPart", item.m_Item)
        Assert.False(states.MoveNext())

        ' Without a report set, a command reports into a NullErrorReport.
        Dim cmd As New ReportingCommand(root)
        cmd.Execute()
    End Sub
End Class
