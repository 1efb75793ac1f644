Imports ZalnoLor.Data
Imports ProductStructureTypeLib

''' <summary>
''' Builds a product in the CATIA stand-in through CATIA's own calls and loads it as the program
''' does (CommandManager + LoadProductCommand):
''' base/root/Root.CATProduct
'''   Sub (base/root/sub/Sub.CATProduct): PartA (base/lib/PartA.CATPart), Unsaved (never saved)
'''   Bracket (base/root/Bracket.CATPart)
'''   Bracket2, saved as base/lib/Bracket.CATPart: the same document name again
'''   Gone (saved, then closed)
''' </summary>
Public Module Sample
    Public Base As String

    Public Function Load(Optional ByVal queued As Boolean = False) As CatProduct
        Dim app As New INFITF.Application()
        Dim open As New List(Of INFITF.Document)
        For Each d As INFITF.Document In app.Documents
            open.Add(d)
        Next
        For Each d In open
            d.Close()
        Next
        CatComp.Reset()

        Base = Path.Combine(Path.GetTempPath(), "zl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Base & "/root/sub")
        Directory.CreateDirectory(Base & "/lib")

        Dim root As ProductDocument = app.Documents.Add("Product")
        Dim subPr As Product = root.Product.Products.AddNewComponent("Product", "Sub")
        Dim partA As Product = subPr.Products.AddNewComponent("Part", "PartA")
        subPr.Products.AddNewComponent("Part", "Unsaved")
        Dim bracket As Product = root.Product.Products.AddNewComponent("Part", "Bracket")
        Dim bracket2 As Product = root.Product.Products.AddNewComponent("Part", "Bracket2")
        Dim gone As Product = root.Product.Products.AddNewComponent("Product", "Gone")

        DocOf(partA).SaveAs(Base & "\lib\PartA.CATPart")
        DocOf(subPr).SaveAs(Base & "\root\sub\Sub.CATProduct")
        DocOf(bracket).SaveAs(Base & "\root\Bracket.CATPart")
        DocOf(bracket2).SaveAs(Base & "\lib\Bracket.CATPart")
        DocOf(gone).SaveAs(Base & "\root\Gone.CATProduct")
        DocOf(gone).Close()
        root.SaveAs(Base & "\root\Root.CATProduct")

        Dim catia = ZalnoLor.Environment.Catia.GetInstance()
        Dim command As New ZalnoLor.Command.LoadProductCommand(catia)
        If queued Then
            ZalnoLor.Command.CommandManager.GetInstance().addCommand(command)
            ZalnoLor.Command.CommandManager.GetInstance().executeJobs()
        Else
            ZalnoLor.Command.CommandManager.GetInstance().Execute(command)
        End If
        Return catia.CatProduct
    End Function

    Public Function DocOf(ByVal pr As Product) As INFITF.Document
        Return CType(pr.ReferenceProduct.Parent, INFITF.Document)
    End Function

    ''' <summary>The loaded component with this part name, at any depth.</summary>
    Public Function Find(ByVal product As CatProduct, ByVal partName As String) As CatComp
        For Each c As CatComp In product
            If c.PartName = partName Then Return c
            If TypeOf c Is CatProduct Then
                Dim found = Find(CType(c, CatProduct), partName)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    Public Function Full(ByVal relative As String) As String
        Return New DirectoryInfo(Path.Combine(Base, relative)).FullName
    End Function

    ''' <summary>Presets a language once, as a tool's start does before its controls.</summary>
    Public Sub PresetLanguage()
        If String.IsNullOrEmpty(ZalnoLor.Locale.LanguageCollection.Preset) Then
            ZalnoLor.Locale.LanguageCollection.addLanguage("Deutsch")
        End If
        ZalnoLor.Environment.RenamerEnv.initialize()
    End Sub
End Module
