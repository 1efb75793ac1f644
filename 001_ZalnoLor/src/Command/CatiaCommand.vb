' Base for commands that walk a CATIA product tree and apply changeProduct to each component that
' passes the filters. Execute first checks that a product is set and starts the status view with
' CatComp.TotalCount. It then replaces DirectoryProxy with SaveControl.getInstance(), runs
' preExecute, walks the tree with iterate and ends with postExecute, which by default calls Update
' on the root product. iterate recurses into sub-products and visits each product's children
' before the product itself. preChangeComponent skips broken, reference and restricted components,
' and skips unselected ones when m_SelectedProducts is set.
Imports ZalnoLor.Data
Imports ZalnoLor.Catia.Control

Namespace Command

    Public MustInherit Class CatiaCommand
        Inherits Command


#Region "Private Elements"

        Private m_DirectoryProxy As IDirectoryProxy
        ''' <summary>
        ''' When True, preChangeComponent skips components whose IsReference is True and IsComponent
        ''' is False.
        ''' </summary>
        Private m_Reference As Boolean = True

#End Region

#Region "Properties"

        Public Property DirectoryProxy() As IDirectoryProxy
            Get
                Return m_DirectoryProxy
            End Get
            Set(ByVal value As IDirectoryProxy)
                m_DirectoryProxy = value
            End Set
        End Property

        Public Property SearchReference() As Boolean
            Get
                Return m_Reference
            End Get
            Set
                m_Reference = Value
            End Set
        End Property

#End Region

#Region "member"

        ''' <summary>
        ''' Root of the tree walked by Execute; only the constructor with arguments sets it, so the
        ''' protected parameterless one leaves it Nothing until a subclass assigns it, and Execute
        ''' throws otherwise.
        ''' </summary>
        Protected m_Product As CatProduct

        ''' <summary>
        ''' Checked at the top of each loop step in iterate; after it turns True no further children
        ''' are visited, though a parent whose last child was being handled when it turned True
        ''' still reaches its own preChangeComponent call.
        ''' </summary>
        Protected m_StopIterating As Boolean = False
        ''' <summary>
        ''' When True, only components whose Selected flag is set reach changeProduct.
        ''' </summary>
        Protected m_SelectedProducts As Boolean = False

        'wird pro Objekt aufgerufen
        Protected MustOverride Sub changeProduct(ByRef item As CatComp)
#End Region

#Region "Constructors"

        Protected Sub New()
            MyBase.New("")
        End Sub

        Public Sub New(ByRef product As CatProduct, ByRef command As String)
            MyBase.New(command)
            m_Product = product
        End Sub

#End Region

#Region "virtual Methods"

        Protected Overridable Function preExecute() As Boolean

            Return True
            'to override

        End Function

        ''' <summary>
        ''' Runs only when preExecute returned True and the whole walk has finished; an override
        ''' that does not call MyBase.postExecute also skips the Update call.
        ''' </summary>
        Protected Overridable Sub postExecute()

            m_Product.Update()

        End Sub

#End Region

#Region "Public Methods"

        Public NotOverridable Overrides Sub Execute()
            If m_Product Is Nothing Then Throw New Exception("Product wasn't set")

            ' The status view is started with the global CatComp.TotalCount, and
            ' preChangeComponent advances it one step per component visited, whether or not that
            ' component is then filtered out.
            If Not m_StatusView Is Nothing Then m_StatusView.Started(CatComp.TotalCount)

            ' Any DirectoryProxy assigned through the property is overwritten here before the
            ' walk, so the restriction checks during Execute use SaveControl.getInstance().
            m_DirectoryProxy = SaveControl.getInstance()


            ' Returning False here skips both the walk and postExecute, although the status view
            ' has already been started.
            If Me.preExecute() = False Then Return

            Me.iterate(m_Product)

            Me.postExecute()

        End Sub

        Protected Overridable Sub iterate(ByRef product As CatProduct)

            Dim item As CatComp
            Dim c_Start As Integer
            Dim c_End As Integer
            Dim c_Step As Integer

            ' m_BackToFrontDirection comes from Command and defaults to True, so children are
            ' visited from the last index down. With 3 children the loop runs 2, 1, 0; with none,
            ' Start is -1 and End is 0 under Step -1, so no step runs.
            If m_BackToFrontDirection = True Then
                c_Start = product.Items.Count - 1
                c_Step = -1
                c_End = 0
            Else
                c_Start = 0
                c_Step = 1
                c_End = product.Items.Count - 1
            End If

            Dim index As Integer
            For index = c_Start To c_End Step c_Step

                If m_StopIterating Then Return

                item = product.Item(index)

                If TypeOf item Is CatProduct Then

                    'rekursiv
                    Me.iterate(CType(item, CatProduct))

                Else
                    Me.preChangeComponent(item)

                End If

            Next

            ' A product is handled after all of its children, so its components have already been
            ' changed when it is reached; the root is handled last of all.
            Me.preChangeComponent(product)

        End Sub

        Private Sub preChangeComponent(ByRef product As CatComp)

            'StatusView
            If Not m_StatusView Is Nothing Then m_StatusView.ProgressStep()

            'Nicht Existierende Produkte
            If TypeOf product Is CatBrokenProduct Or TypeOf product Is CatBrokenPart Then Return

            'Referenzen
            If m_Reference = True Then If product.IsReference = True And product.IsComponent = False Then Return

            ' In both branches a component whose Directory the proxy reports as Restricted never
            ' reaches changeProduct.
            If m_SelectedProducts = True Then

                'für selekierte Produkte
                If m_DirectoryProxy.Restricted(product.Directory) = False And product.Selected = True Then Me.changeProduct(product)

            Else

                'für alle Produkte
                If m_DirectoryProxy.Restricted(product.Directory) = False Then Me.changeProduct(product)

            End If

        End Sub

#End Region

#Region "Undo - Redo"

        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub

#End Region

    End Class

End Namespace
