' Sits between a product view and its data. It pushes the product into the view, forwards the
' view's selection events and triggers view refreshes on a separate thread.
Namespace Data.Presenter

Public Class ProductPresenter

    'Events
    Public Event OnSelectedItemChanged(ByVal selectedItem As String)

    'Members
    Private m_View As View.IProductView
    Private m_Product As CatProduct
    Private m_List As ArrayList
    Private m_Thread As Threading.Thread

    Sub New(ByRef view As View.IProductView)
        m_View = view
        ' Selection changes from the view are re-raised as this presenter's OnSelectedItemChanged
        ' event.
        AddHandler m_View.OnSelectionChanged, AddressOf OnViewSelectedItemChangedEvent
    End Sub

    Public Sub SetProduct(ByRef product As CatProduct)
        m_Product = product
        m_View.ProductComponent = product
    End Sub

    Private Sub OnViewSelectedItemChangedEvent(ByVal item As String)
        RaiseEvent OnSelectedItemChanged(item)
    End Sub

    Public Sub Update()
        ' Returns at once, because each call starts a new thread for the refresh.
        Dim t As Threading.Thread = New Threading.Thread(AddressOf UpdateViewThread)
        t.Start()
    End Sub

    Private Sub UpdateViewThread()
        If m_View Is Nothing Then Return
        ' Nothing is refreshed until SetProduct has given the view a product.
        If m_View.ProductComponent Is Nothing Then Return
        m_View.UpdateView()
    End Sub

End Class

End Namespace
