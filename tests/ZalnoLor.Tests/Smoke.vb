Public Class Smoke
    <Fact>
    Public Sub Loads()
        Dim app As New INFITF.Application()
        Dim doc = app.Documents.Add("Product")
        Dim dir = Path.Combine(Path.GetTempPath(), "zl_smoke")
        Directory.CreateDirectory(dir)
        Dim p = CType(doc, ProductStructureTypeLib.ProductDocument).Product
        Dim c = p.Products.AddNewComponent("Part", "Bracket")
        CType(c.ReferenceProduct.Parent, INFITF.Document).SaveAs(dir & "\Bracket.CATPart")
        doc.SaveAs(dir & "\Root.CATProduct")
        Dim cat = ZalnoLor.Environment.Catia.GetInstance()
        ZalnoLor.Command.CommandManager.GetInstance().Execute(New ZalnoLor.Command.LoadProductCommand(cat))
        Assert.NotNull(cat.CatProduct)
        Assert.Equal(1, cat.CatProduct.Items.Count)
        Assert.Equal("Bracket.CATPart", cat.CatProduct.Item(0).FileName)
        Dim t As New ZalnoLor.UI.ProductTree()
        Assert.NotNull(t)
    End Sub
End Class
