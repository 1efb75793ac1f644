' Builds the program's CatProduct tree from the product of CATIA's active document and stores it
' on the Catia environment object. CreateRootProduct wraps the root and passes each child to
' CreateCatComp, which recurses. An item with sub-products becomes a CatProduct holding its
' converted children, and an item without them becomes a CatPart. An item whose document cannot be
' found among the open Documents becomes a CatBrokenProduct. Children that throw during conversion
' are added as CatBrokenPart, so one bad node does not stop the load.
Imports ZalnoLor.Data
Imports ZalnoLor.Environment

Imports ProductStructureTypeLib
Imports INFITF

Namespace Command
    Public Class LoadProductCommand
        Inherits Command

#Region "Private Elements"

        Private m_Catia As ZalnoLor.Environment.Catia
        Private m_Documents As Documents
        Private m_Product As CatProduct

#End Region

#Region "Properties"

        Public ReadOnly Property Product() As CatProduct
            Get
                Return m_Product
            End Get
        End Property

#End Region

#Region "Constructors"

        Public Sub New(ByRef catia As ZalnoLor.Environment.Catia)
            MyBase.New("lade Produkt")

            m_Catia = catia
            ' The document collection is captured here and used for every lookup in
            ' CreateRootProduct and CreateCatComp.
            m_Documents = m_Catia.Documents

        End Sub

#End Region

        Public Overrides Sub Execute()

            'ActiveProduct
            Dim activeProduct As ProductStructureTypeLib.Product = CType(m_Catia.ActiveDocument, ProductDocument).Product
            ' Started with a count of 0; CreateCatComp then steps it once per sub-product, not
            ' once per part.
            If Not m_StatusView Is Nothing Then m_StatusView.Started(0)

            ' A failure building the root is passed on, and nothing is stored.
            m_Product = Me.CreateRootProduct(activeProduct)

            If Not m_StatusView Is Nothing Then m_StatusView.Finished()

            m_Catia.CatProduct = m_Product

        End Sub

#Region "Privates"

        'Create Product
        Private Function CreateRootProduct(ByRef pr As ProductStructureTypeLib.Product) As CatProduct

            ' Unlike the child lookups, a failure to find the root's document is not caught here
            ' and ends Execute with the exception.
            Dim docName As String = CType(pr.ReferenceProduct.Parent, ProductDocument).Name
            Dim doc As Document = m_Documents.Item(docName)

            'Product
            Dim rootProduct As New CatProduct(pr, doc, Nothing)

            Dim l_Product As ProductStructureTypeLib.Product
            For Each l_Product In pr.Products()
                ' A child that throws becomes a CatBrokenPart, as it does deeper down.
                Try

                    Dim comp As CatComp = Me.CreateCatComp(l_Product, rootProduct)
                    If Not comp Is Nothing Then rootProduct.Add(comp)

                Catch ex As Exception

                    rootProduct.Add(New CatBrokenPart(l_Product))

                End Try
            Next

            Return rootProduct

        End Function

        Private Function CreateCatComp(ByRef pr As ProductStructureTypeLib.Product, ByRef parent As CatProduct) As CatComp

            'Dokument
            'Zuerst Dokument vorhanden =? CatProduct sonst Neues CatPart
            Dim doc As Document
            Try

                ' Any failure in reading the parent or finding its document marks the item as
                ' broken instead of throwing.
                Dim docName As Object = CType(pr.ReferenceProduct.Parent, Document).Name
                doc = m_Documents.Item(docName)

            Catch ex As Exception

                'Broken Products
                Return New CatBrokenProduct(pr)

            End Try


            'PART oder PRODUCT
            If pr.Products.Count > 0 Then

                'In PRODUCT Product hinzufügen
                Dim subProduct As New CatProduct(pr, doc, parent)
                ' subProduct is created before its children so that each child can receive it as
                ' parent.
                Dim l_Product As ProductStructureTypeLib.Product
                For Each l_Product In pr.Products

                    'Broken Parts
                    Dim component As CatComp
                    Try

                        component = Me.CreateCatComp(l_Product, subProduct)

                    Catch ex As Exception

                        component = New CatBrokenPart(l_Product)

                    End Try

                    If Not component Is Nothing Then subProduct.Add(component)

                Next

                ' Progress advances after all of a sub-product's children are built, so nested
                ' sub-products step before their parents do.
                If Not m_StatusView Is Nothing Then m_StatusView.ProgressStep()

                Return subProduct

            Else

                ' Any item with no children becomes a part, whatever kind of document it came
                ' from.
                Return New CatPart(pr, doc, parent)

            End If

        End Function

#End Region


        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub
    End Class

End Namespace
