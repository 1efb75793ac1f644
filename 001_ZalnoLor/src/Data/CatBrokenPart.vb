' Represents a component whose link is broken. It has no document or file, shows a fixed part name
' and never saves.
Namespace Data
Public Class CatBrokenPart
    Inherits CatComp

    Public Sub New(ByRef product As ProductStructureTypeLib.Product)
        MyBase.New(product, Nothing)
    End Sub

    ''' <summary>
    ''' Runs from the base constructor in place of the base version, which would throw on the
    ''' missing document. It also skips adding itself to the shared product lists.
    ''' </summary>
    Protected Overrides Sub initialize(ByRef product As ProductStructureTypeLib.Product,
                                         ByRef doc As INFITF.Document)
        m_PartName = "[BROKEN LINK]"
        m_SaveAble = False
        m_InstanceName = product.Name
        m_ProductRef = product
    End Sub

    Public Overrides Sub Update()
        m_InstanceName = m_ProductRef.Name
        
    End Sub
End Class
End Namespace
