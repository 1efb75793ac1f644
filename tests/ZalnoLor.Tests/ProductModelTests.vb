Imports ZalnoLor.Data

''' <summary>
''' Every test starts with Sample.Load, which closes all open documents, resets the CatComp
''' registries and saves the sample into a new folder, so loaded state is not shared between tests.
''' </summary>
Public Class ProductModelTests
    <Fact>
    Public Sub LoadProductCommandBuildsTheTreeOfTheActiveProduct()
        Dim root = Sample.Load()

        Assert.Equal("Product1", root.PartName)
        Assert.Equal("Root.CATProduct", root.FileName)
        Assert.Equal(Sample.Full("root"), root.Directory)
        ' The four items follow the order the components were added: Sub, Bracket, Bracket2 and
        ' Gone.
        Assert.Equal(4, root.Items.Count)

        Dim subPr = Assert.IsType(Of CatProduct)(root.Item(0))
        Assert.Equal("Sub", subPr.FileNameWithoutExtension)
        Assert.Same(root, subPr.Parent)
        Dim partA = Assert.IsType(Of CatPart)(subPr.Item(0))
        ' PartA was saved into lib, so its Directory follows where the file lives, not the folder
        ' of the sub-product above it.
        Assert.Equal(Sample.Full("lib"), partA.Directory)
        Assert.Equal("PartA.CATPart", partA.FileName)
        ' The instance name is the part name with ".1" for its first instance.
        Assert.Equal("PartA.1", partA.InstanceName)
        Assert.False(partA.IsReference)
    End Sub

    <Fact>
    Public Sub SecondUseOfADocumentNameIsAReferenceAndMissingDocumentsAreBroken()
        Dim root = Sample.Load()
        Dim bracket = root.Item(1)
        Dim bracket2 = root.Item(2)
        Assert.False(bracket.IsReference)
        ' Bracket2 was saved as lib\Bracket.CATPart, which repeats Bracket's document name. The
        ' second occurrence therefore becomes a reference and is not counted as a component.
        Assert.True(bracket2.IsReference)
        Assert.False(bracket2.IsComponent)

        ' A closed document at root level, and an unsaved part below a sub-product.
        Dim gone = Assert.IsType(Of CatBrokenProduct)(root.Item(3))
        Assert.Equal("[BROKEN LINK]", gone.PartName)
        Assert.Equal("Gone.1", gone.InstanceName)
        ' A document closed before loading keeps its instance name, but gets the placeholder part
        ' name and an empty file name.
        Assert.Equal("", gone.FileName)
        Dim unsaved = Assert.IsType(Of CatBrokenPart)(CType(root.Item(0), CatProduct).Item(1))
        Assert.Equal("[BROKEN LINK]", unsaved.PartName)
        Assert.Equal("", unsaved.Directory)

        ' A broken link has no file to rename.
        gone.FileNameWithoutExtension = "Gone2"
        unsaved.FileName = "Unsaved2.CATPart"
        ' Renaming a broken link is accepted without an exception and leaves its file name empty.
        Assert.Equal("", gone.FileName)
    End Sub

    <Fact>
    Public Sub LoadingAProductThatWasNeverSavedFails()
        Sample.Load()
        ' Adds a product document that has never been saved; loading again must then fail, and
        ' ThrowsAny accepts any exception type.
        Call New INFITF.Application().Documents.Add("Product")
        Dim catia = ZalnoLor.Environment.Catia.GetInstance()

        Assert.ThrowsAny(Of Exception)(Sub() ZalnoLor.Command.CommandManager.GetInstance().Execute(New ZalnoLor.Command.LoadProductCommand(catia)))
    End Sub

    <Fact>
    Public Sub RenamingSavesUnderTheNewNameWithUmlautsReplaced()
        Dim root = Sample.Load()
        Dim partA = Sample.Find(root, "PartA")

        partA.FileNameWithoutExtension = "Bügel"

        ' "ü" becomes "ue", and the file is saved under the new name in the part's own folder,
        ' lib. The CATIA document name follows the new name.
        Assert.Equal("Buegel.CATPart", partA.FileName)
        Assert.True(File.Exists(Sample.Full("lib/Buegel.CATPart")))
        Assert.Equal("Buegel.CATPart", partA.Document.Name)

        ' The same name only saves in place.
        partA.FileName = "Buegel.CATPart"
        Assert.Equal("Buegel.CATPart", partA.FileName)
    End Sub

    <Fact>
    Public Sub RenamingToAnExistingFileThrowsAndKeepsTheName()
        Dim root = Sample.Load()
        Dim bracket = root.Item(1)
        ' Creates an empty file under the target name in Bracket's folder, so the rename collides
        ' with it.
        File.WriteAllText(Sample.Full("root/Taken.CATPart"), "")

        Assert.Throws(Of ZalnoLor.Command.Exceptions.FileNameAlreadyExistsException)(Sub() bracket.FileName = "Taken.CATPart")
        Assert.Throws(Of Runtime.InteropServices.COMException)(Sub() bracket.FileName = "missing\Lost.CATPart")

        ' Neither the collision nor the save into the missing subfolder changes the stored file
        ' name.
        Assert.Equal("Bracket.CATPart", bracket.FileName)
    End Sub

    <Fact>
    Public Sub SaveAsIntoAFolderSavesThereAndUpdateAllRefreshesNames()
        Dim root = Sample.Load()
        Dim bracket = root.Item(1)
        Dim target = Sample.Full("lib")

        bracket.SaveAs(target, "Moved.CATPart")
        Assert.True(File.Exists(Path.Combine(target, "Moved.CATPart")))
        ' Saving a second time under the same name in the same folder is refused as already
        ' existing; saving into a folder that does not exist fails with a COMException.
        Assert.Throws(Of ZalnoLor.Command.Exceptions.FileNameAlreadyExistsException)(Sub() bracket.SaveAs(target, "Moved.CATPart"))
        Assert.Throws(Of Runtime.InteropServices.COMException)(Sub() bracket.SaveAs(Sample.Full("missing"), "Lost.CATPart"))

        bracket.ProductReference.PartNumber = "Bracket-100"
        Assert.Equal("Bracket", bracket.PartName)
        CatComp.UpdateAll()
        ' PartName does not follow a changed PartNumber until UpdateAll refreshes every
        ' component's names.
        Assert.Equal("Bracket-100", bracket.PartName)
    End Sub

    <Fact>
    Public Sub StructureErrorsListHoldsEachFaultyComponentOnceAndResetClearsRegistries()
        Dim root = Sample.Load()
        Dim bracket = root.Item(1)
        bracket.StructureError = True
        bracket.StructureError = True
        ' Setting the flag twice adds the component only once, and clearing it removes the
        ' component from the shared list.
        Assert.Equal(1, CatComp.StructureErrors.FindAll(Function(c) c Is bracket).Count)
        bracket.StructureError = False
        Assert.DoesNotContain(bracket, CatComp.StructureErrors)

        Assert.NotEmpty(CatComp.Products)
        CatComp.Reset()
        ' Reset empties the Products registry, which Sample.Load relies on before each new load.
        Assert.Empty(CatComp.Products)
    End Sub

    <Fact>
    Public Sub StructureIteratorYieldsDirectChildrenOnce()
        Sample.Load()
        Dim doc As ProductStructureTypeLib.ProductDocument = New INFITF.Application().ActiveDocument
        Dim it As New ZalnoLor.Iterator.StructureIterator(doc.Product)

        Dim names As New List(Of String)
        For Each p In it
            names.Add(p.Name)
        Next

        ' Only the root's direct children are yielded, by instance name and in insertion order;
        ' Sub's own children are not included.
        Assert.Equal({"Sub.1", "Bracket.1", "Bracket2.1", "Gone.1"}, names.ToArray())
        ' An iterator can be enumerated only once, so asking it for a second enumerator throws.
        Assert.Throws(Of InvalidOperationException)(Sub() it.GetEnumerator())
        ' Nothing as the product gives an empty sequence rather than an error.
        Assert.Empty(New ZalnoLor.Iterator.StructureIterator(Nothing))
    End Sub

    <Fact>
    Public Sub CatPartListsBodiesAndAxisSystems()
        Dim root = Sample.Load()
        Dim bracket As CatPart = root.Item(1)
        bracket.Document.Part.AxisSystems.Add()

        ' Only the default body exists at this point. The body added next shows up on the
        ' following read, so Bodies reflects the document's current content.
        Assert.Equal(1, bracket.Bodies.Count)
        bracket.Document.Part.Bodies.Add()
        Assert.Equal({"PartBody", "Body.2"}, bracket.Bodies.ConvertAll(Function(b) b.Name).ToArray())
        Assert.Single(bracket.Axis)
    End Sub

    <Fact>
    Public Sub MacroTakesItsTypeFromTheExtension()
        ' The type comes from the extension alone: .catvba gives VBA and .CATScript gives
        ' DOCUMENT. The file does not have to exist.
        Dim vba As New ZalnoLor.Macros.Macro("C:\macros\Rename.catvba")
        Assert.Equal(ZalnoLor.Macros.MacroType.VBA, vba.Type)
        Assert.Equal("Rename.catvba", vba.FileInfo.Name)
        Assert.Equal(ZalnoLor.Macros.MacroType.DOCUMENT, New ZalnoLor.Macros.Macro("a.CATScript").Type)
    End Sub
End Class
