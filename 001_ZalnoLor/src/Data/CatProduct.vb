' Assembly node that keeps its child components in the order added. It exposes them by index and
' by enumeration, which the tree builder walks recursively.
Namespace Data

Public Class CatProduct
    Inherits CatComp
    Implements IEnumerable
    Private m_List As ArrayList
    Sub New(ByRef product As ProductStructureTypeLib.Product, ByRef doc As INFITF.Document, ByRef parent As CatProduct)
        MyBase.new(product, doc)
        'Parentelement festlegen
        Me.Parent = parent
        m_List = New ArrayList
    End Sub

    Public Sub Add(ByVal comp As CatComp)
        m_List.Add(comp)
    End Sub

    ''' <summary>
    ''' Throws ArgumentOutOfRangeException for an index outside the list.
    ''' </summary>
    Public Function Item(ByVal index As Integer) As CatComp
        Return CType(m_List(index), CatComp)
    End Function

    Public Function Items() As ArrayList
        ' Returns the live list, so changes made through it change this product's children.
        Return m_List
    End Function

    Public Sub Remove(ByVal comp As CatComp)
        m_List.Remove(comp)
    End Sub

    ''' <summary>
    ''' Refreshes its own fields first, then each child in turn; children that are products recurse
    ''' further down.
    ''' </summary>
    Public Overrides Sub Update()
        MyBase.Update()
        For Each comp As CatComp In m_List
            comp.Update()
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_List.GetEnumerator
    End Function
End Class
End Namespace
