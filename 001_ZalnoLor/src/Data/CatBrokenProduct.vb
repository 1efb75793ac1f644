' Product form of the broken part. A tree can hold it as a CatProduct, but it has no document and
' cannot be saved.
Namespace Data
Public Class CatBrokenProduct
    Inherits CatProduct

    Public Sub New(ByRef product As ProductStructureTypeLib.Product)
        MyBase.New(product, Nothing, Nothing)
    End Sub

    Protected Overrides Sub initialize(ByRef product As ProductStructureTypeLib.Product, ByRef doc As INFITF.Document)
        m_PartName = "[BROKEN LINK]"
        m_SaveAble = False
        m_InstanceName = product.Name
        m_ProductRef = product
    End Sub

    ''' <summary>
    ''' Only the instance name is refreshed. Unlike CatProduct.Update, no children are updated.
    ''' </summary>
    Public Overrides Sub Update()
        m_InstanceName = m_ProductRef.Name
        
    End Sub
End Class
End Namespace
