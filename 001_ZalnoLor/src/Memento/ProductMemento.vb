' Pairs a component with an item string. State packs both into a new MementoItem on each read.
Namespace Memento

Public Class ProductMemento

    Private m_Product As Data.CatComp
    Private m_Item As String

    Sub New(ByRef prod As Data.CatComp, ByRef item As String)
        m_Product = prod
        m_Item = item
    End Sub

    ReadOnly Property State() As Object
        Get
            Return New MementoItem With {.m_Product = m_Product, .m_Item = m_Item}
        End Get
    End Property
End Class
End Namespace
